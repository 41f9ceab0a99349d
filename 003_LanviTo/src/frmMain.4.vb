' Gathers the form's per-version text boxes and its class and item combo boxes into ordered lists,
' most of them stored on aLanviToM, so other code can reach a control by position rather than by
' name. It also seeds the custom-field column combo boxes with their first two entries.
' CBOPopulateListOfs is the entry point and runs the class, item and text builders in that order.
' Each builder assigns a fresh List, so calling it again replaces the earlier list instead of
' adding duplicates, and a control's position is fixed by the order of its Add call. Two orderings
' are used: category-major, where the five versions of one category sit together, and
' version-major, where the six categories of one version sit together. The final class list and
' the final item list end up with different orderings.
Imports Intuit.Ipp.Core
Imports Intuit.Ipp.Data
Imports Intuit.Ipp.Exception
Imports Intuit.Ipp.QueryFilter
Imports Intuit.Ipp.DataService
Imports System.Security.Cryptography
Imports System.Web
Imports DevDefined.OAuth
Imports DevDefined.OAuth.Framework
Imports DevDefined.OAuth.Framework.Signature
Imports Microsoft.Office.Interop

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region "Populate list of labels by version"
    ''' <summary>
    ''' Builds the text box lists and then the option control arrays; it runs last inside
    ''' CBOPopulateListOfs.
    ''' </summary>
    Private Sub PopulateTxtListOf()
        ' Five entries in version order: index 0 is Mono, 1 is Color, and 2 to 4 are Color1 to
        ' Color3.
        aLanviToM.txtServiceNameListOf = New List(Of TextBox)
        aLanviToM.txtServiceNameListOf.Add(txtServiceNameMono)
        aLanviToM.txtServiceNameListOf.Add(txtServiceNameColor)
        aLanviToM.txtServiceNameListOf.Add(txtServiceNameColor1)
        aLanviToM.txtServiceNameListOf.Add(txtServiceNameColor2)
        aLanviToM.txtServiceNameListOf.Add(txtServiceNameColor3)

        ' Nine entries. The first five follow the same version order as the service name list, so
        ' index i in both lists refers to the same version. Indices 5 to 8 are Base, Serv, Sup and
        ' War. Unlike the other lists, this one is not set on aLanviToM.
        txtPriceMarkupListOf = New List(Of TextBox)
        txtPriceMarkupListOf.Add(txtPriceMarkupMono)
        txtPriceMarkupListOf.Add(txtPriceMarkupColor)
        txtPriceMarkupListOf.Add(txtPriceMarkupColor1)
        txtPriceMarkupListOf.Add(txtPriceMarkupColor2)
        txtPriceMarkupListOf.Add(txtPriceMarkupColor3)
        txtPriceMarkupListOf.Add(txtPriceMarkupBase)
        txtPriceMarkupListOf.Add(txtPriceMarkupServ)
        txtPriceMarkupListOf.Add(txtPriceMarkupSup)
        txtPriceMarkupListOf.Add(txtPriceMarkupWar)

        ' Each call passes the first option control, the target array, a count of 4 and this form.
        ' PopulateCboClassAllListOf also builds the customer array, so through CBOPopulateListOfs
        ' the customer call runs twice and the item call runs once.
        MakeCtlArray(_optCFCustomerUpdate_0, optCFCustomerUpdate, 4, Me)
        MakeCtlArray(_optCFItemUpdate_0, optCFItemUpdate, 4, Me)

    End Sub
#End Region
#Region "ListOf ControlArrays"
    ''' <summary>
    ''' Category-major ordering with 33 entries, where index = category * 5 + version. For example,
    ''' cboClassSupColor2 sits at 3 * 5 + 3 = 18. After the 30 category entries come Base at 30,
    ''' Lease at 31 and Other at 32.
    ''' </summary>
    Private Sub PopulateCboClassAllListOfOrig()
        MakeCtlArray(_optCFCustomerUpdate_0, optCFCustomerUpdate, 4, Me)
        MakeCtlArray(_optCFItemUpdate_0, optCFItemUpdate, 4, Me)

        ' Replaces any earlier list, so a caller still holding the old reference keeps the old
        ' contents.
        aLanviToM.cboClassListOf = New List(Of ComboBox)
        aLanviToM.cboClassListOf.Add(cboClassBaseMono)
        aLanviToM.cboClassListOf.Add(cboClassBaseColor)
        aLanviToM.cboClassListOf.Add(cboClassBaseColor1)
        aLanviToM.cboClassListOf.Add(cboClassBaseColor2)
        aLanviToM.cboClassListOf.Add(cboClassBaseColor3)

        aLanviToM.cboClassListOf.Add(cboClassUsageMono)
        aLanviToM.cboClassListOf.Add(cboClassUsageColor)
        aLanviToM.cboClassListOf.Add(cboClassUsageColor1)
        aLanviToM.cboClassListOf.Add(cboClassUsageColor2)
        aLanviToM.cboClassListOf.Add(cboClassUsageColor3)

        aLanviToM.cboClassListOf.Add(cboClassOverMono)
        aLanviToM.cboClassListOf.Add(cboClassOverColor)
        aLanviToM.cboClassListOf.Add(cboClassOverColor1)
        aLanviToM.cboClassListOf.Add(cboClassOverColor2)
        aLanviToM.cboClassListOf.Add(cboClassOverColor3)

        aLanviToM.cboClassListOf.Add(cboClassSupMono)
        aLanviToM.cboClassListOf.Add(cboClassSupColor)
        aLanviToM.cboClassListOf.Add(cboClassSupColor1)
        aLanviToM.cboClassListOf.Add(cboClassSupColor2)
        aLanviToM.cboClassListOf.Add(cboClassSupColor3)

        aLanviToM.cboClassListOf.Add(cboClassServMono)
        aLanviToM.cboClassListOf.Add(cboClassServColor)
        aLanviToM.cboClassListOf.Add(cboClassServColor1)
        aLanviToM.cboClassListOf.Add(cboClassServColor2)
        aLanviToM.cboClassListOf.Add(cboClassServColor3)

        aLanviToM.cboClassListOf.Add(cboClassWarMono)
        aLanviToM.cboClassListOf.Add(cboClassWarColor)
        aLanviToM.cboClassListOf.Add(cboClassWarColor1)
        aLanviToM.cboClassListOf.Add(cboClassWarColor2)
        aLanviToM.cboClassListOf.Add(cboClassWarColor3)

        aLanviToM.cboClassListOf.Add(cboClassBase)
        aLanviToM.cboClassListOf.Add(cboClassLease)
        aLanviToM.cboClassListOf.Add(cboClassOther)
    End Sub
    ''' <summary>
    ''' Version-major ordering with 32 entries, where index = version * 6 + category in the order
    ''' Base, Usage, Over, Sup, Serv, War. For example, cboClassWarColor1 is at 2 * 6 + 5 = 17. Base
    ''' and Lease follow at 30 and 31, and Other is not included.
    ''' </summary>
    Private Sub PopulateCboClassAllListOf()
        MakeCtlArray(_optCFCustomerUpdate_0, optCFCustomerUpdate, 4, Me)

        aLanviToM.cboClassListOf = New List(Of ComboBox)
        aLanviToM.cboClassListOf.Add(cboClassBaseMono)
        aLanviToM.cboClassListOf.Add(cboClassUsageMono)
        aLanviToM.cboClassListOf.Add(cboClassOverMono)
        aLanviToM.cboClassListOf.Add(cboClassSupMono)
        aLanviToM.cboClassListOf.Add(cboClassServMono)
        aLanviToM.cboClassListOf.Add(cboClassWarMono)

        aLanviToM.cboClassListOf.Add(cboClassBaseColor)
        aLanviToM.cboClassListOf.Add(cboClassUsageColor)
        aLanviToM.cboClassListOf.Add(cboClassOverColor)
        aLanviToM.cboClassListOf.Add(cboClassSupColor)
        aLanviToM.cboClassListOf.Add(cboClassServColor)
        aLanviToM.cboClassListOf.Add(cboClassWarColor)

        aLanviToM.cboClassListOf.Add(cboClassBaseColor1)
        aLanviToM.cboClassListOf.Add(cboClassUsageColor1)
        aLanviToM.cboClassListOf.Add(cboClassOverColor1)
        aLanviToM.cboClassListOf.Add(cboClassSupColor1)
        aLanviToM.cboClassListOf.Add(cboClassServColor1)
        aLanviToM.cboClassListOf.Add(cboClassWarColor1)

        aLanviToM.cboClassListOf.Add(cboClassBaseColor2)
        aLanviToM.cboClassListOf.Add(cboClassUsageColor2)
        aLanviToM.cboClassListOf.Add(cboClassOverColor2)
        aLanviToM.cboClassListOf.Add(cboClassSupColor2)
        aLanviToM.cboClassListOf.Add(cboClassServColor2)
        aLanviToM.cboClassListOf.Add(cboClassWarColor2)

        aLanviToM.cboClassListOf.Add(cboClassBaseColor3)
        aLanviToM.cboClassListOf.Add(cboClassUsageColor3)
        aLanviToM.cboClassListOf.Add(cboClassOverColor3)
        aLanviToM.cboClassListOf.Add(cboClassSupColor3)
        aLanviToM.cboClassListOf.Add(cboClassServColor3)
        aLanviToM.cboClassListOf.Add(cboClassWarColor3)

        aLanviToM.cboClassListOf.Add(cboClassBase)
        aLanviToM.cboClassListOf.Add(cboClassLease)
    End Sub
    ''' <summary>
    ''' Calls PopulateCboClassAllListOf first. That call's list is then replaced, so only its
    ''' customer MakeCtlArray call still has an effect. The list left behind is category-major with
    ''' 32 entries, the same as PopulateCboClassAllListOfOrig but without Other.
    ''' </summary>
    Private Sub PopulateCboClassListOf()
        PopulateCboClassAllListOf()

        ' From here cboClassListOf(7) is cboClassUsageColor1 (category 1, version 2), not
        ' cboClassUsageColor, which held index 7 in the version-major list.
        aLanviToM.cboClassListOf = New List(Of ComboBox)
        aLanviToM.cboClassListOf.Add(cboClassBaseMono)
        aLanviToM.cboClassListOf.Add(cboClassBaseColor)
        aLanviToM.cboClassListOf.Add(cboClassBaseColor1)
        aLanviToM.cboClassListOf.Add(cboClassBaseColor2)
        aLanviToM.cboClassListOf.Add(cboClassBaseColor3)

        aLanviToM.cboClassListOf.Add(cboClassUsageMono)
        aLanviToM.cboClassListOf.Add(cboClassUsageColor)
        aLanviToM.cboClassListOf.Add(cboClassUsageColor1)
        aLanviToM.cboClassListOf.Add(cboClassUsageColor2)
        aLanviToM.cboClassListOf.Add(cboClassUsageColor3)

        aLanviToM.cboClassListOf.Add(cboClassOverMono)
        aLanviToM.cboClassListOf.Add(cboClassOverColor)
        aLanviToM.cboClassListOf.Add(cboClassOverColor1)
        aLanviToM.cboClassListOf.Add(cboClassOverColor2)
        aLanviToM.cboClassListOf.Add(cboClassOverColor3)

        aLanviToM.cboClassListOf.Add(cboClassSupMono)
        aLanviToM.cboClassListOf.Add(cboClassSupColor)
        aLanviToM.cboClassListOf.Add(cboClassSupColor1)
        aLanviToM.cboClassListOf.Add(cboClassSupColor2)
        aLanviToM.cboClassListOf.Add(cboClassSupColor3)

        aLanviToM.cboClassListOf.Add(cboClassServMono)
        aLanviToM.cboClassListOf.Add(cboClassServColor)
        aLanviToM.cboClassListOf.Add(cboClassServColor1)
        aLanviToM.cboClassListOf.Add(cboClassServColor2)
        aLanviToM.cboClassListOf.Add(cboClassServColor3)

        aLanviToM.cboClassListOf.Add(cboClassWarMono)
        aLanviToM.cboClassListOf.Add(cboClassWarColor)
        aLanviToM.cboClassListOf.Add(cboClassWarColor1)
        aLanviToM.cboClassListOf.Add(cboClassWarColor2)
        aLanviToM.cboClassListOf.Add(cboClassWarColor3)

        ' Six per-category lists, each with five entries in version order. A given index therefore
        ' means the same version in every list; for example, index 2 is Color1 in
        ' cboClassBaseListOf and in cboClassWarListOf.
        aLanviToM.cboClassBaseListOf = New List(Of ComboBox)
        aLanviToM.cboClassBaseListOf.Add(cboClassBaseMono)
        aLanviToM.cboClassBaseListOf.Add(cboClassBaseColor)
        aLanviToM.cboClassBaseListOf.Add(cboClassBaseColor1)
        aLanviToM.cboClassBaseListOf.Add(cboClassBaseColor2)
        aLanviToM.cboClassBaseListOf.Add(cboClassBaseColor3)

        aLanviToM.cboClassUsageListOf = New List(Of ComboBox)
        aLanviToM.cboClassUsageListOf.Add(cboClassUsageMono)
        aLanviToM.cboClassUsageListOf.Add(cboClassUsageColor)
        aLanviToM.cboClassUsageListOf.Add(cboClassUsageColor1)
        aLanviToM.cboClassUsageListOf.Add(cboClassUsageColor2)
        aLanviToM.cboClassUsageListOf.Add(cboClassUsageColor3)

        aLanviToM.cboClassOverListOf = New List(Of ComboBox)
        aLanviToM.cboClassOverListOf.Add(cboClassOverMono)
        aLanviToM.cboClassOverListOf.Add(cboClassOverColor)
        aLanviToM.cboClassOverListOf.Add(cboClassOverColor1)
        aLanviToM.cboClassOverListOf.Add(cboClassOverColor2)
        aLanviToM.cboClassOverListOf.Add(cboClassOverColor3)

        aLanviToM.cboClassSupListOf = New List(Of ComboBox)
        aLanviToM.cboClassSupListOf.Add(cboClassSupMono)
        aLanviToM.cboClassSupListOf.Add(cboClassSupColor)
        aLanviToM.cboClassSupListOf.Add(cboClassSupColor1)
        aLanviToM.cboClassSupListOf.Add(cboClassSupColor2)
        aLanviToM.cboClassSupListOf.Add(cboClassSupColor3)

        aLanviToM.cboClassServListOf = New List(Of ComboBox)
        aLanviToM.cboClassServListOf.Add(cboClassServMono)
        aLanviToM.cboClassServListOf.Add(cboClassServColor)
        aLanviToM.cboClassServListOf.Add(cboClassServColor1)
        aLanviToM.cboClassServListOf.Add(cboClassServColor2)
        aLanviToM.cboClassServListOf.Add(cboClassServColor3)

        aLanviToM.cboClassWarListOf = New List(Of ComboBox)
        aLanviToM.cboClassWarListOf.Add(cboClassWarMono)
        aLanviToM.cboClassWarListOf.Add(cboClassWarColor)
        aLanviToM.cboClassWarListOf.Add(cboClassWarColor1)
        aLanviToM.cboClassWarListOf.Add(cboClassWarColor2)
        aLanviToM.cboClassWarListOf.Add(cboClassWarColor3)

        ' Base and Lease go only into the combined list, at indices 30 and 31, and are not part of
        ' any per-category list.
        aLanviToM.cboClassListOf.Add(cboClassBase)
        aLanviToM.cboClassListOf.Add(cboClassLease)
    End Sub
    ''' <summary>
    ''' Seeds each custom-field column combo box for items and customers, using the shared CBO field
    ''' as the working reference.
    ''' </summary>
    Private Sub CBOCFPopulate()
        Dim r As Short = 0
        Dim strCColHdr As String = ""
        Dim combo As ComboBox

        For Each combo In CBOColCFItem
            ' CBO is a form-level field, so the With block acts on whichever combo it holds. After
            ' the loop it still points at the last combo visited.
            CBO = combo
            With CBO
                ' Index 0 becomes the blank choice and index 1 becomes %LocID%. Items are not
                ' cleared first, so a second call appends another blank and %LocID% pair to every
                ' box.
                .Items.Add("")
                .Items.Add("%LocID%")
            End With
        Next combo

        ' The customer column boxes receive the same two leading entries as the item boxes,
        ' keeping their indices aligned.
        For Each combo In cboColCFCust
            CBO = combo
            With CBO
                .Items.Add("")
                .Items.Add("%LocID%")
            End With

        Next combo

        ' Each of the 26 passes only reassigns CBO. When CBOColCFItem is non-empty, CBO is left on
        ' its last combo afterwards.
        For r = 1 To 26
            For Each combo In cboColCFCust
                CBO = combo

            Next combo
            For Each combo In CBOColCFItem
                CBO = combo
            Next combo
        Next r
    End Sub

    ''' <summary>
    ''' Rebuilds every class, item and text list from scratch, so it can be called again to refresh
    ''' references after controls change.
    ''' </summary>
    Private Sub CBOPopulateListOfs()
        PopulateCboClassListOf()
        PopulateCboItemsListOf()
        PopulateTxtListOf()
        Dim Intf As Short = 0

    End Sub
    ''' <summary>
    ''' Category-major item ordering with 30 entries, index = category * 5 + version, and no Base,
    ''' Lease or Other. For example, cboItemOverColor3 is at 2 * 5 + 4 = 14.
    ''' </summary>
    Private Sub PopulateCboItemsAllListOfOrig()

        aLanviToM.cboItemsListOf = New List(Of ComboBox)
        aLanviToM.cboItemsListOf.Add(cboItemBaseMono)
        aLanviToM.cboItemsListOf.Add(cboItemBaseColor)
        aLanviToM.cboItemsListOf.Add(cboItemBaseColor1)
        aLanviToM.cboItemsListOf.Add(cboItemBaseColor2)
        aLanviToM.cboItemsListOf.Add(cboItemBaseColor3)

        aLanviToM.cboItemsListOf.Add(cboItemUsageMono)
        aLanviToM.cboItemsListOf.Add(cboItemUsageColor)
        aLanviToM.cboItemsListOf.Add(cboItemUsageColor1)
        aLanviToM.cboItemsListOf.Add(cboItemUsageColor2)
        aLanviToM.cboItemsListOf.Add(cboItemUsageColor3)

        aLanviToM.cboItemsListOf.Add(cboItemOverMono)
        aLanviToM.cboItemsListOf.Add(cboItemOverColor)
        aLanviToM.cboItemsListOf.Add(cboItemOverColor1)
        aLanviToM.cboItemsListOf.Add(cboItemOverColor2)
        aLanviToM.cboItemsListOf.Add(cboItemOverColor3)

        aLanviToM.cboItemsListOf.Add(cboItemSupMono)
        aLanviToM.cboItemsListOf.Add(cboItemSupColor)
        aLanviToM.cboItemsListOf.Add(cboItemSupColor1)
        aLanviToM.cboItemsListOf.Add(cboItemSupColor2)
        aLanviToM.cboItemsListOf.Add(cboItemSupColor3)

        aLanviToM.cboItemsListOf.Add(cboItemServMono)
        aLanviToM.cboItemsListOf.Add(cboItemServColor)
        aLanviToM.cboItemsListOf.Add(cboItemServColor1)
        aLanviToM.cboItemsListOf.Add(cboItemServColor2)
        aLanviToM.cboItemsListOf.Add(cboItemServColor3)

        aLanviToM.cboItemsListOf.Add(cboItemWarMono)
        aLanviToM.cboItemsListOf.Add(cboItemWarColor)
        aLanviToM.cboItemsListOf.Add(cboItemWarColor1)
        aLanviToM.cboItemsListOf.Add(cboItemWarColor2)
        aLanviToM.cboItemsListOf.Add(cboItemWarColor3)
    End Sub
    ''' <summary>
    ''' Version-major item ordering with 30 entries, index = version * 6 + category. For example,
    ''' cboItemServColor2 is at 3 * 6 + 4 = 22. Unlike the class lists, there are no trailing Base
    ''' or Lease entries.
    ''' </summary>
    Private Sub PopulateCboItemsAllListOf()

        aLanviToM.cboItemsListOf = New List(Of ComboBox)
        aLanviToM.cboItemsListOf.Add(cboItemBaseMono)
        aLanviToM.cboItemsListOf.Add(cboItemUsageMono)
        aLanviToM.cboItemsListOf.Add(cboItemOverMono)
        aLanviToM.cboItemsListOf.Add(cboItemSupMono)
        aLanviToM.cboItemsListOf.Add(cboItemServMono)
        aLanviToM.cboItemsListOf.Add(cboItemWarMono)

        aLanviToM.cboItemsListOf.Add(cboItemBaseColor)
        aLanviToM.cboItemsListOf.Add(cboItemUsageColor)
        aLanviToM.cboItemsListOf.Add(cboItemOverColor)
        aLanviToM.cboItemsListOf.Add(cboItemSupColor)
        aLanviToM.cboItemsListOf.Add(cboItemServColor)
        aLanviToM.cboItemsListOf.Add(cboItemWarColor)

        aLanviToM.cboItemsListOf.Add(cboItemBaseColor1)
        aLanviToM.cboItemsListOf.Add(cboItemUsageColor1)
        aLanviToM.cboItemsListOf.Add(cboItemOverColor1)
        aLanviToM.cboItemsListOf.Add(cboItemSupColor1)
        aLanviToM.cboItemsListOf.Add(cboItemServColor1)
        aLanviToM.cboItemsListOf.Add(cboItemWarColor1)

        aLanviToM.cboItemsListOf.Add(cboItemBaseColor2)
        aLanviToM.cboItemsListOf.Add(cboItemUsageColor2)
        aLanviToM.cboItemsListOf.Add(cboItemOverColor2)
        aLanviToM.cboItemsListOf.Add(cboItemSupColor2)
        aLanviToM.cboItemsListOf.Add(cboItemServColor2)
        aLanviToM.cboItemsListOf.Add(cboItemWarColor2)

        aLanviToM.cboItemsListOf.Add(cboItemBaseColor3)
        aLanviToM.cboItemsListOf.Add(cboItemUsageColor3)
        aLanviToM.cboItemsListOf.Add(cboItemOverColor3)
        aLanviToM.cboItemsListOf.Add(cboItemSupColor3)
        aLanviToM.cboItemsListOf.Add(cboItemServColor3)
        aLanviToM.cboItemsListOf.Add(cboItemWarColor3)
    End Sub
    ''' <summary>
    ''' Calls PopulateCboItemsAllListOf and keeps its list, so cboItemsListOf stays version-major
    ''' while cboClassListOf ends up category-major. At index 7 the item list holds
    ''' cboItemUsageColor (version 1, category 1), while the class list holds cboClassUsageColor1.
    ''' Code that pairs the two combined lists by index must allow for this.
    ''' </summary>
    Private Sub PopulateCboItemsListOf()
        PopulateCboItemsAllListOf()

        ' The per-category item lists mirror the per-category class lists index for index. For
        ' example, cboItemsSupListOf(2) and cboClassSupListOf(2) are both Color1 controls, so
        ' these lists can be paired safely by position.
        aLanviToM.cboItemsBaseListOf = New List(Of ComboBox)
        aLanviToM.cboItemsBaseListOf.Add(cboItemBaseMono)
        aLanviToM.cboItemsBaseListOf.Add(cboItemBaseColor)
        aLanviToM.cboItemsBaseListOf.Add(cboItemBaseColor1)
        aLanviToM.cboItemsBaseListOf.Add(cboItemBaseColor2)
        aLanviToM.cboItemsBaseListOf.Add(cboItemBaseColor3)

        aLanviToM.cboItemsUsageListOf = New List(Of ComboBox)
        aLanviToM.cboItemsUsageListOf.Add(cboItemUsageMono)
        aLanviToM.cboItemsUsageListOf.Add(cboItemUsageColor)
        aLanviToM.cboItemsUsageListOf.Add(cboItemUsageColor1)
        aLanviToM.cboItemsUsageListOf.Add(cboItemUsageColor2)
        aLanviToM.cboItemsUsageListOf.Add(cboItemUsageColor3)

        aLanviToM.cboItemsOverListOf = New List(Of ComboBox)
        aLanviToM.cboItemsOverListOf.Add(cboItemOverMono)
        aLanviToM.cboItemsOverListOf.Add(cboItemOverColor)
        aLanviToM.cboItemsOverListOf.Add(cboItemOverColor1)
        aLanviToM.cboItemsOverListOf.Add(cboItemOverColor2)
        aLanviToM.cboItemsOverListOf.Add(cboItemOverColor3)

        aLanviToM.cboItemsSupListOf = New List(Of ComboBox)
        aLanviToM.cboItemsSupListOf.Add(cboItemSupMono)
        aLanviToM.cboItemsSupListOf.Add(cboItemSupColor)
        aLanviToM.cboItemsSupListOf.Add(cboItemSupColor1)
        aLanviToM.cboItemsSupListOf.Add(cboItemSupColor2)
        aLanviToM.cboItemsSupListOf.Add(cboItemSupColor3)

        aLanviToM.cboItemsServListOf = New List(Of ComboBox)
        aLanviToM.cboItemsServListOf.Add(cboItemServMono)
        aLanviToM.cboItemsServListOf.Add(cboItemServColor)
        aLanviToM.cboItemsServListOf.Add(cboItemServColor1)
        aLanviToM.cboItemsServListOf.Add(cboItemServColor2)
        aLanviToM.cboItemsServListOf.Add(cboItemServColor3)

        ' The War list is the last one built, and each per-category list again holds exactly five
        ' controls in version order.
        aLanviToM.cboItemsWarListOf = New List(Of ComboBox)
        aLanviToM.cboItemsWarListOf.Add(cboItemWarMono)
        aLanviToM.cboItemsWarListOf.Add(cboItemWarColor)
        aLanviToM.cboItemsWarListOf.Add(cboItemWarColor1)
        aLanviToM.cboItemsWarListOf.Add(cboItemWarColor2)
        aLanviToM.cboItemsWarListOf.Add(cboItemWarColor3)
    End Sub


#End Region


End Class
