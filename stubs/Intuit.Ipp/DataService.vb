' Stand-in for the online accounting SDK's Intuit.Ipp.DataService (add, update, delete, upload against the local online company).
Namespace Intuit.Ipp.DataService

  ''' <summary>
  ''' Unlike the SDK, which calls the online service, this works on local files.
  ''' </summary>
  Public Class DataService
    Private ReadOnly mContext As Intuit.Ipp.Core.ServiceContext

    Public Sub New(context As Intuit.Ipp.Core.ServiceContext)
      mContext = context
    End Sub

    Public Function Add(Of T)(entity As T) As T
      Return Intuit.Ipp.Core.LocalCompany.Open(mContext).Add(entity)
    End Function

    Public Function Update(Of T)(entity As T) As T
      Return Intuit.Ipp.Core.LocalCompany.Open(mContext).Update(entity)
    End Function

    Public Function Delete(Of T)(entity As T) As T
      Return Intuit.Ipp.Core.LocalCompany.Open(mContext).Delete(entity)
    End Function

    Public Function Upload(attachable As Intuit.Ipp.Data.Attachable, stream As System.IO.Stream) As Intuit.Ipp.Data.Attachable
      Return Intuit.Ipp.Core.LocalCompany.Open(mContext).Upload(attachable, stream)
    End Function
  End Class

End Namespace
