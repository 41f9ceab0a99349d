' Stand-in for the VB6 compatibility library's control arrays (ButtonArray, CheckBoxArray, ComboBoxArray, ...).
Imports System.ComponentModel
Imports System.Windows.Forms

Namespace Microsoft.VisualBasic.Compatibility.VB6

  ' Controls of one kind under a Short index: arr(i), Count, For Each (in index order), GetIndex,
  ' SetIndex, Load; Click of any member is raised by the array with the member as sender.
  Public MustInherit Class BaseControlArray(Of T As Control)
    Inherits Component
    Implements ISupportInitialize, IEnumerable

    Private ReadOnly mControls As New SortedDictionary(Of Short, T)
    Private ReadOnly mIndexes As New Dictionary(Of T, Short)

    ''' <summary>
    ''' Only Click is forwarded from the members here, whereas the library's control arrays also
    ''' raise the members' other events (key, mouse, focus and the like) with the member as sender.
    ''' </summary>
    Public Event Click As EventHandler

    Public Sub New(ByVal Container As IContainer)
      MyBase.New()
      If Container IsNot Nothing Then Container.Add(Me)
    End Sub

    Default Public ReadOnly Property Item(ByVal Index As Short) As T
      Get
        Dim c As T = Nothing
        If Not mControls.TryGetValue(Index, c) Then
          Throw New IndexOutOfRangeException("Control array element " & Index & " doesn't exist")
        End If
        Return c
      End Get
    End Property

    Public Function Count() As Short
      Return CShort(mControls.Count)
    End Function

    Public Function GetIndex(ByVal o As T) As Short
      Dim i As Short
      If o IsNot Nothing AndAlso mIndexes.TryGetValue(o, i) Then Return i
      Throw New ArgumentException("The control is not a member of this control array")
    End Function

    Public Sub SetIndex(ByVal o As T, ByVal Index As Short)
      If o Is Nothing Then Exit Sub
      Dim old As Short
      If mIndexes.TryGetValue(o, old) Then
        mControls.Remove(old)
      Else
        AddHandler o.Click, AddressOf OnMemberClick
      End If
      Dim prev As T = Nothing
      If mControls.TryGetValue(Index, prev) AndAlso prev IsNot o Then
        mIndexes.Remove(prev)
        RemoveHandler prev.Click, AddressOf OnMemberClick
      End If
      mControls(Index) = o
      mIndexes(o) = Index
    End Sub

    ' A new member at Index, made like the lowest member and placed beside it, not yet visible.
    ' A member the designer already placed at Index is kept as it is (frmBox loads its buttons so).
    Public Sub Load(ByVal Index As Short)
      If mControls.ContainsKey(Index) Then Exit Sub
      If mControls.Count = 0 Then Throw New InvalidOperationException("The control array has no member to copy")
      Dim tpl As T = mControls.Values.First()
      Dim c As T = DirectCast(Activator.CreateInstance(tpl.GetType()), T)
      c.Size = tpl.Size
      c.Location = tpl.Location
      c.Font = tpl.Font
      c.ForeColor = tpl.ForeColor
      c.BackColor = tpl.BackColor
      c.Cursor = tpl.Cursor
      c.Anchor = tpl.Anchor
      c.Enabled = tpl.Enabled
      c.RightToLeft = tpl.RightToLeft
      c.TabStop = tpl.TabStop
      c.Text = tpl.Text
      c.Tag = tpl.Tag
      c.Visible = False
      If tpl.Parent IsNot Nothing Then tpl.Parent.Controls.Add(c)
      SetIndex(c, Index)
    End Sub

    Private Sub OnMemberClick(ByVal sender As Object, ByVal e As EventArgs)
      RaiseEvent Click(sender, e)
    End Sub

    Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
      Return mControls.Values.ToList().GetEnumerator()
    End Function

    ''' <summary>
    ''' Both initialization hooks do nothing in this stub, so members are indexed only as SetIndex
    ''' and Load are called.
    ''' </summary>
    Public Sub BeginInit() Implements ISupportInitialize.BeginInit
    End Sub

    Public Sub EndInit() Implements ISupportInitialize.EndInit
    End Sub

  End Class

  Public Class ButtonArray
    Inherits BaseControlArray(Of Button)
    Public Sub New(ByVal Container As IContainer)
      MyBase.New(Container)
    End Sub
  End Class

  Public Class CheckBoxArray
    Inherits BaseControlArray(Of CheckBox)
    Public Sub New(ByVal Container As IContainer)
      MyBase.New(Container)
    End Sub
  End Class

  Public Class CheckedListBoxArray
    Inherits BaseControlArray(Of CheckedListBox)
    Public Sub New(ByVal Container As IContainer)
      MyBase.New(Container)
    End Sub
  End Class

  Public Class ComboBoxArray
    Inherits BaseControlArray(Of ComboBox)
    Public Sub New(ByVal Container As IContainer)
      MyBase.New(Container)
    End Sub
  End Class

  Public Class GroupBoxArray
    Inherits BaseControlArray(Of GroupBox)
    Public Sub New(ByVal Container As IContainer)
      MyBase.New(Container)
    End Sub
  End Class

  Public Class LabelArray
    Inherits BaseControlArray(Of Label)
    Public Sub New(ByVal Container As IContainer)
      MyBase.New(Container)
    End Sub
  End Class

  Public Class RadioButtonArray
    Inherits BaseControlArray(Of RadioButton)
    Public Sub New(ByVal Container As IContainer)
      MyBase.New(Container)
    End Sub
  End Class

  Public Class TextBoxArray
    Inherits BaseControlArray(Of TextBox)
    Public Sub New(ByVal Container As IContainer)
      MyBase.New(Container)
    End Sub
  End Class

End Namespace
