Namespace Controls
''' <summary>
''' List view that lays controls over single cells. Each control is tied to its item, not to a row
''' number, so it follows the item when the list is sorted, scrolled or its columns resized.
''' </summary>
Public Class ListViewEx : Inherits ListView
    Private Structure EmbeddedControl
        Public Control As Control
        Public Column As Integer
        Public Item As ListViewItem
    End Structure
    Private Embedded As New List(Of EmbeddedControl)
    Private Const WM_PAINT As Integer = &HF
    Public Sub AddEmbeddedControl(ByVal c As Control, ByVal col As Integer, ByVal row As Integer)
        Dim ec As EmbeddedControl
        ec.Control = c
        ec.Column = col
        ec.Item = Items(row)
        Embedded.Add(ec)
        Me.Controls.Add(c)
        PlaceControls()
    End Sub
    ''' <summary>
    ''' Only controls added through AddEmbeddedControl are taken away; others are left alone.
    ''' </summary>
    Public Sub RemoveEmbeddedControl(ByVal c As Control)
        Dim i As Integer = IndexOf(c)
        If i < 0 Then Exit Sub
        Me.Controls.Remove(c)
        Embedded.RemoveAt(i)
    End Sub
    Public Function GetEmbeddedControl(ByVal col As Integer, ByVal row As Integer) As Control
        For Each ec As EmbeddedControl In Embedded
            If ec.Column = col AndAlso ec.Item.Index = row Then Return ec.Control
        Next
        Return Nothing
    End Function
    ''' <summary>
    ''' The row index that the control's item has now, or -1 for a control that is not embedded.
    ''' </summary>
    Public Function GetNewRow(ByVal c As Object) As Integer
        Dim i As Integer = IndexOf(c)
        If i < 0 Then Return -1
        Return Embedded(i).Item.Index
    End Function
    Private Function IndexOf(ByVal c As Object) As Integer
        Return Embedded.FindIndex(Function(ec) ec.Control Is c)
    End Function
    ''' <summary>
    ''' Puts each embedded control over its item's cell. The first subitem's bounds span the whole
    ''' row, so column 0 takes its width from the column.
    ''' </summary>
    Private Sub PlaceControls()
        For Each ec As EmbeddedControl In Embedded
            If ec.Item.ListView Is Me Then
                Dim r As Rectangle = ec.Item.SubItems(ec.Column).Bounds
                If ec.Column = 0 Then r.Width = Columns(0).Width
                If ec.Control.Bounds <> r Then ec.Control.Bounds = r
            End If
        Next
    End Sub
    Protected Overrides Sub WndProc(ByRef m As Message)
        MyBase.WndProc(m)
        If m.Msg = WM_PAINT Then PlaceControls()
    End Sub
End Class
End Namespace
