''' <summary>The window that shows a mail's source (Form3.MailOpen fills txtMailSource and the title).</summary>
Public Class Form4
    Inherits System.Windows.Forms.Form

    Friend WithEvents txtMailSource As System.Windows.Forms.TextBox

    Public Sub New()
        ' With WordWrap off and both scroll bars, each raw source line stays on one row, and Fill
        ' docking makes the box resize with the window.
        txtMailSource = New System.Windows.Forms.TextBox With {
            .Name = "txtMailSource", .Multiline = True, .ReadOnly = True, .WordWrap = False,
            .ScrollBars = System.Windows.Forms.ScrollBars.Both, .Dock = System.Windows.Forms.DockStyle.Fill}
        Controls.Add(txtMailSource)
        ClientSize = New System.Drawing.Size(600, 450)
        Name = "Form4"
        ' CenterParent takes effect only when the form is opened with ShowDialog.
        StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
    End Sub
End Class
