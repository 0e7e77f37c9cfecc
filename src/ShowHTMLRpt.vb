''' <summary>
''' Dialog that shows a report page, given as HTML in WebBrowser1.DocumentText.
''' </summary>
Public Class ShowHTMLRpt
    Inherits System.Windows.Forms.Form

    Friend WithEvents WebBrowser1 As New System.Windows.Forms.WebBrowser

    Public Sub New()
        WebBrowser1.Dock = DockStyle.Fill
        Me.Controls.Add(WebBrowser1)
        Me.Size = New Size(1000, 700)
        Me.StartPosition = FormStartPosition.CenterScreen
        Me.Text = "Preview"
    End Sub
End Class
