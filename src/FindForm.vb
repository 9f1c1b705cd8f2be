''' <summary>
''' Acts as the find dialog. On load it creates the search box, two option check boxes and three
''' buttons. It stores each one in a field of Form1, so that Form1's handlers search with them, and
''' places them on itself. Closing the dialog clears Form1's findOpen flag.
''' </summary>
Public Class FindForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Builds the find controls and hands them to Form1, whose handlers search its text box.
    ''' </summary>
    Private Sub FindForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Text = "Find"
        Me.Size = New Size(260, 140)

        ' Fresh controls are made each time the dialog loads. After a reopen, Form1's fields
        ' therefore point at the new window's controls, not at those of the closed one.
        Form1.textBox1 = New TextBox()
        Form1.textBox1.Location = New Point(10, 10)
        Form1.textBox1.Size = New Size(145, 20)

        Form1.matchCaseBox = New CheckBox()
        Form1.matchCaseBox.Location = New Point(10, 40)
        Form1.matchCaseBox.Text = "Match case"

        Form1.wholeWordBox = New CheckBox()
        Form1.wholeWordBox.Location = New Point(10, 65)
        Form1.wholeWordBox.Text = "Whole word"

        ' Form1.textBox1_TextChanged enables the buttons once there is text to find.
        Form1.findButton = New Button()
        Form1.findButton.Location = New Point(165, 8)
        Form1.findButton.Text = "Find"
        Form1.findButton.Enabled = False

        Form1.nextButton = New Button()
        Form1.nextButton.Location = New Point(165, 36)
        Form1.nextButton.Text = "Next"
        Form1.nextButton.Enabled = False

        Form1.previousButton = New Button()
        Form1.previousButton.Location = New Point(165, 64)
        Form1.previousButton.Text = "Previous"
        Form1.previousButton.Enabled = False

        Me.Controls.AddRange(New Control() {Form1.textBox1, Form1.matchCaseBox, Form1.wholeWordBox, Form1.findButton, Form1.nextButton, Form1.previousButton})
    End Sub

    Private Sub FindForm_FormClosed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.FormClosed
        ' The find tests close the dialog, choose Edit, Find again, and then expect exactly one
        ' find window to be open.
        Form1.findOpen = False
    End Sub
End Class
