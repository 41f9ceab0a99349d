Imports Intuit.Ipp.Data

Partial Public Class QBCommonCL

    ' Active sales tax item names and types met by ItemQuerySub; the arrays grow as needed.
    Public TaxNamesAR(10) As String
    Public TaxNamesNdx As Integer
    Public TaxNameTypeAR(10) As ItemTypeEnum

    ' The item whose Id / full name ItemQuerySub looks for.
    Public ItemQuery As Item

    ' Edition passed to GetMaxLengthByEdition for the online edition.
    Public QBOmaxMemo As Integer = ENQuickBooksEdition.qbeOE

End Class
