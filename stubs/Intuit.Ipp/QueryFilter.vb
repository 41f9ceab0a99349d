' Stand-in for the online accounting SDK's Intuit.Ipp.QueryFilter (query service answering from the local online company).
Namespace Intuit.Ipp.QueryFilter

  Public Enum QueryOperationType
    query
  End Enum

  Public Class QueryService(Of T)
    Private ReadOnly mContext As Intuit.Ipp.Core.ServiceContext

    Public Sub New(context As Intuit.Ipp.Core.ServiceContext)
      mContext = context
    End Sub

    Public Function ExecuteIdsQuery(idsQuery As String, Optional queryOperationType As QueryOperationType = QueryOperationType.query) As System.Collections.ObjectModel.ReadOnlyCollection(Of T)
      Return Intuit.Ipp.Core.LocalCompany.Open(mContext).Query(Of T)(idsQuery)
    End Function
  End Class

End Namespace
