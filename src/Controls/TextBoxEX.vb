' Adds a watermark hint to a TextBox by docking a child Label over the whole box. The label shows
' the hint in its own colour and alignment. Clicking the label hides it and focuses the box, any
' non-empty text hides it, and losing focus with empty text shows it again.
Namespace Controls
Public Class TextBoxEX : Inherits TextBox
    Private _WatermarkText As String
    ''' <summary>
    ''' GrayText is a system colour name, so the default hint uses the system's grey-text colour.
    ''' </summary>
    Private _WatermarkColor As Color = Color.FromName("GrayText")
    Private _WatermarkAlign As HorizontalAlignment = HorizontalAlignment.Left
    Private WithEvents Watermark As Label
    Sub New()
        MyBase.New()
        Watermark = New Label
        ' _WatermarkText is still Nothing here, so the hint stays blank until WatermarkText is set.
        Watermark.Text = _WatermarkText
        Watermark.ForeColor = _WatermarkColor
        Watermark.TextAlign = ContentAlignment.MiddleLeft
        ' Filling the whole box means clicks land on the label, not the text box, so Watermark_Click
        ' must pass focus on.
        Watermark.Dock = DockStyle.Fill
        Watermark.Cursor = Cursors.IBeam
        Me.Controls.Add(Watermark)
    End Sub
    Property WatermarkText() As String
        Get
            Return _WatermarkText
        End Get
        Set(ByVal value As String)
            ' Pushing the value to the label at once lets the hint change even while it is
            ' showing.
            _WatermarkText = value
            Watermark.Text = _WatermarkText
        End Set
    End Property
    Property WatermarkColor() As Color
        Get
            Return _WatermarkColor
        End Get
        Set(ByVal value As Color)
            _WatermarkColor = value
            Watermark.ForeColor = _WatermarkColor
        End Set
    End Property
    Property WatermarkAlign() As HorizontalAlignment
        Get
            Return _WatermarkAlign
        End Get
        Set(ByVal value As HorizontalAlignment)
            _WatermarkAlign = value
            ' The label takes a ContentAlignment, so each horizontal choice maps to its middle-row
            ' counterpart, keeping the hint vertically centred.
            If _WatermarkAlign = HorizontalAlignment.Left Then
                Watermark.TextAlign = ContentAlignment.MiddleLeft
            ElseIf _WatermarkAlign = HorizontalAlignment.Center Then
                Watermark.TextAlign = ContentAlignment.MiddleCenter
            ElseIf _WatermarkAlign = HorizontalAlignment.Right Then
                Watermark.TextAlign = ContentAlignment.MiddleRight
            End If
        End Set
    End Property
    Private Sub TextBoxEX_LostFocus(ByVal sender As Object, ByVal e As EventArgs) Handles Me.LostFocus
        ' The hint comes back only when focus leaves an empty box; clearing the text while focused
        ' leaves it hidden.
        If Me.Text = "" Then
            Watermark.Visible = True
        End If
    End Sub
    Private Sub Watermark_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Watermark.Click
        ' Hiding the label first uncovers the box so the focused text box can be seen and typed
        ' into.
        Watermark.Visible = False
        Me.Select()
    End Sub
    Private Sub TextBoxEX_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles Me.TextChanged
        ' Any non-empty text, including text set in code, hides the hint; emptying the text here
        ' does not show it again, which is left to LostFocus.
        If Me.Text <> "" Then
            Watermark.Visible = False
        End If
    End Sub
End Class
End Namespace
