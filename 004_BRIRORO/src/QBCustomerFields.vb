Imports BRIRORO.CommonStubNew

''' <summary>
''' The members here accept their arguments and return without reading or changing them.
''' </summary>
Module QBCustomerFields

    Public Sub DataExtModSub(ByRef pField As Object, ByRef pData As Object, ByRef pTxnID As Object,
                             Optional ByRef pLineTxnID As Object = "", Optional ByRef pTxnType As Object = Nothing,
                             Optional ByRef pOwner As Object = 0)

    End Sub

    ''' <summary>
    ''' The function returns Nothing for any name and type.
    ''' </summary>
    Public Function GetCustomFields(Optional ByRef pName As Object = "", Optional ByRef pType As Object = "") As Object

        Return Nothing

    End Function

    Public Function GetCustomFieldsForObject(ByRef pObj As Object, ByRef pOut As String,
                                             Optional ByRef pFldName As String = "") As Boolean

        On Error GoTo HandleErr


        ' It exits before doing any work, so the result is False and pOut stays as passed.
        Exit Function

HandleErr:
        Exit Function
    End Function

    Public Function DEAddSub(ByRef pObj As Object, ByRef pCFAR() As String, Optional ByRef pOutReason As String = "") As Boolean


        ' Return Nothing in a Boolean function yields False.
        Return Nothing
    End Function

End Module
