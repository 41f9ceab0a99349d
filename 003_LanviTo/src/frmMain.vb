' Declares the main form's state: name strings that start empty, screen size change and ratio
' values that start at zero, and public lists, created empty with the form, for holding groups of
' combo boxes, radio buttons, check boxes and text boxes. The constructor builds the designer's
' controls, and disposal releases the component container before the base form.
Imports System.Web.UI
Imports QBOAuthAccessLib.Service
Imports Intuit.Ipp.Data
Imports System.Threading.Thread
Imports Intuit.Ipp.Exception
Imports Intuit.Ipp.LinqExtender
Imports QuickBookSupport.QuickBookSupport
Imports Microsoft.Office.Interop
Imports System.Runtime.InteropServices.Marshal

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Private ProcessTheFilePass2Sorted_SaveCustomer As String = ""
    Private PTRSaveName As String = ""
    Private ProcessTheFIleRowsPass1SaveName As String = ""
    Public ScreenWidthChange As Integer = 0
    Public ScreenHeightChange As Integer = 0
    Public ScreenWidthRatio As Double = 0.0R
    Public ScreenHeightRatio As Double = 0.0R
    Public cboCustomer As New List(Of ComboBox)
    Public cboTerms As New List(Of ComboBox)
    Public cboAccnt As New List(Of ComboBox)
    Public cboDynaTemplate As New List(Of ComboBox)
    Public cboDynaTrnsClass As New List(Of ComboBox)
    Public cboVendorsNotUsed As New List(Of ComboBox)
    Public cboSpecAccnt1 As New List(Of ComboBox)
    Public cboSpecAccnt2 As New List(Of ComboBox)
    Public optCFCustomerUpdate As New List(Of RadioButton)
    Public optCFItemUpdate As New List(Of RadioButton)
    Public optCCExpiredErr As New List(Of RadioButton)
    Public chkPaymentARAccnt As New List(Of CheckBox)
    Public chks As New List(Of CheckBox)
    Public txtPriceMarkupListOf As New List(Of TextBox)

    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' components may be Nothing, so it is disposed only when it exists and only on an
            ' explicit Dispose, not during finalization.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' In Finally so the base form is still disposed if releasing components throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
