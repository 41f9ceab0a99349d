' Stand-in for the online accounting SDK's Intuit.Ipp.GlobalTaxService (creates a tax code and its rates in the local online company).
Namespace Intuit.Ipp.GlobalTaxService

  Public Class GlobalTaxService
    Private ReadOnly mContext As Intuit.Ipp.Core.ServiceContext

    Public Sub New(context As Intuit.Ipp.Core.ServiceContext)
      mContext = context
    End Sub

    Public Function AddTaxCode(taxService As Intuit.Ipp.Data.TaxService) As Intuit.Ipp.Data.TaxService
      Return Intuit.Ipp.Core.LocalCompany.Open(mContext).AddTaxCode(taxService)
    End Function
  End Class

End Namespace
