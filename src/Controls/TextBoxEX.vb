Namespace Controls
''' <summary>
''' Text box with a grey hint label laid over it. The hint hides once text is entered or the label
''' is clicked, and reappears when focus leaves an empty box.
''' </summary>
Public Class TextBoxEX : Inherits TextBox
    Private WaTe As String
    Private WaCo As Color = Color.FromName("GrayText")
    Private WaAl As HorizontalAlignment = HorizontalAlignment.Left
    Private WithEvents L As Label
    Sub New()
        MyBase.New()
        L = New Label
        ' WaTe is still Nothing here, so the hint stays blank until WatermarkText is set.
        L.Text = WaTe
        L.ForeColor = WaCo
        L.TextAlign = ContentAlignment.MiddleLeft
        ' Filling the whole box means clicks land on the label, not the text box, so L_Click must
        ' pass focus on.
        L.Dock = DockStyle.Fill
        L.Cursor = Cursors.IBeam
        Me.Controls.Add(L)
    End Sub
    Property WatermarkText() As String
        Get
            Return WaTe
        End Get
        Set(ByVal value As String)
            WaTe = value
            L.Text = WaTe
        End Set
    End Property
    Property WatermarkColor() As Color
        Get
            Return WaCo
        End Get
        Set(ByVal value As Color)
            WaCo = value
            L.ForeColor = WaCo
        End Set
    End Property
    Property WatermarkAlign() As HorizontalAlignment
        Get
            Return WaAl
        End Get
        Set(ByVal value As HorizontalAlignment)
            WaAl = value
            If WaAl = HorizontalAlignment.Left Then
                L.TextAlign = ContentAlignment.MiddleLeft
            ElseIf WaAl = HorizontalAlignment.Center Then
                L.TextAlign = ContentAlignment.MiddleCenter
            ElseIf WaAl = HorizontalAlignment.Right Then
                L.TextAlign = ContentAlignment.MiddleRight
            End If
        End Set
    End Property
    ''' <summary>
    ''' Only this handler shows the hint again, so clearing the text while focused leaves it hidden
    ''' until focus leaves.
    ''' </summary>
    Private Sub TextBoxEX_LostFocus(ByVal sender As Object, ByVal e As EventArgs) Handles Me.LostFocus
        If Me.Text = "" Then
            L.Visible = True
        End If
    End Sub
    Private Sub L_Click(ByVal sender As Object, ByVal e As EventArgs) Handles L.Click
        L.Visible = False
        Me.Select()
    End Sub
    Private Sub TextBoxEX_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles Me.TextChanged
        If Me.Text <> "" Then
            L.Visible = False
        End If
    End Sub
End Class
End Namespace
