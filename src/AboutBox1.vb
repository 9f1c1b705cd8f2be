''' <summary>
''' Builds an About dialog in code when it loads: a fixed-border window with a label showing the
''' application's product name and version, and an OK button that closes it with an OK result.
''' </summary>
Public Class AboutBox1
    Inherits System.Windows.Forms.Form

    Dim productLabel As Label
    Dim WithEvents OK_Button As Button

    Private Sub AboutBox1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Text = "About jpgText"
        Me.ClientSize = New Size(260, 90)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog

        Me.productLabel = New Label()
        Me.productLabel.Location = New Point(15, 15)
        Me.productLabel.Size = New Size(230, 17)
        Me.productLabel.Text = My.Application.Info.ProductName & " Version " & My.Application.Info.Version.ToString

        Me.OK_Button = New Button()
        Me.OK_Button.Location = New Point(170, 55)
        Me.OK_Button.Text = "OK"
        Me.AcceptButton = Me.OK_Button

        Me.Controls.AddRange(New Control() {productLabel, OK_Button})
    End Sub

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub
End Class
