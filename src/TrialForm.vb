' Shows a trial prompt with order, try and exit buttons. Order and exit close this dialog and the
' main form Form1, and order also tries to open a product page in Internet Explorer. Try calls
' Form1's Dialog and CMS before closing. The FormClosed handler closes Form1 unless tryButt is
' True.
Partial Public Class TrialForm

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles orderButton.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Yes
        Try
            System.Diagnostics.Process.Start("IExplore", "http://www.vendor-site.example/products")
        Catch
            ' Any failure to start the browser only shows this message; the Finally block still
            ' closes both forms.
            MessageBox.Show("The system could not start the specified report using Internet Explorer.", "An error has occurred", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            Me.Close()
            Form1.Close()
        End Try
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles exitButton.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
        Form1.Close()
    End Sub

    ''' <summary>
    ''' FormClosed reads this flag to decide whether Form1 stays open.
    ''' </summary>
    Public tryButt As Boolean = False
    Private Sub tryButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tryButton.Click
        Form1.Dialog()
        Form1.CMS()
        Me.Close()
        tryButt = True
    End Sub

    Private Sub TrialForm_FormClosed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.FormClosed
        If tryButt = False Then
            Form1.Close()
        End If
    End Sub

    Private Sub TrialForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.BackColor = Color.BurlyWood
        orderButton.BackColor = Color.Azure
        tryButton.BackColor = Color.AliceBlue
        exitButton.BackColor = Color.MistyRose
        ' Centers a 400 by 240 box on the working area, e.g. 1920 by 1040 gives (760, 400).
        Me.Location = New Point((My.Computer.Screen.WorkingArea.Width - 400) / 2, (My.Computer.Screen.WorkingArea.Height - 240) / 2)
    End Sub

End Class
