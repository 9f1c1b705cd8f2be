''' <summary>
''' Shows a dialog with details of the open image, all read from shared fields on Form1: file name,
''' full path, extension, pixel size and resolution. Form1's openFileName, ximage, yimage,
''' xResolution and yResolution must be set before the dialog loads. Load builds one tab page in
''' code and writes separatorPlace, fileName, dotplace and fileFormat back to Form1. The button
''' handlers set DialogResult before closing, so a ShowDialog caller can tell OK from Cancel.
''' </summary>
Public Class Properties
    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub Properties_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.tabControl1 = New TabControl()
        Me.tabpage1 = New TabPage()
        Me.tabControl1.Location = New Point(25, 5)
        Me.tabControl1.Size = New Size(375, 225)
        Me.tabControl1.Alignment = TabAlignment.Top
        Me.tabpage1.Text = "Information"
        Me.tabpage1.BackColor = System.Drawing.Color.White
        Me.tabControl1.SuspendLayout()

        Me.fileLabel = New Label()
        Me.pathLabel = New Label()
        Me.pathText = New TextBox()
        Me.formateLabel = New Label()
        Me.sizeLabel = New Label()
        Me.resLabel = New Label()
        Me.Text = "Propertise"

        Me.fileLabel.Location = New Point(5, 15)
        Me.fileLabel.Size = New Size(500, 17)
        ' InStrRev gives the 1-based position of the last separator (0 if none), so the 0-based
        ' Substring starts just after it. For "C:\a\b.jpg" the position is 5 and the name is
        ' "b.jpg". With no separator, the whole path is shown.
        Form1.separatorPlace = InStrRev(Form1.openFileName, System.IO.Path.DirectorySeparatorChar)
        Form1.fileName = Form1.openFileName.Substring(Form1.separatorPlace)
        fileLabel.Text = "File Name: " + Form1.fileName

        Me.pathLabel.Location = New Point(5, 40)
        Me.pathLabel.Size = New Size(70, 17)
        Me.pathLabel.Text = "File Location: "
        Me.pathText.Location = New Point(75, 40)
        Me.pathText.Size = New Size(275, 17)
        ' The full path goes in a TextBox rather than a label, so a path longer than the box can
        ' still be scrolled and selected.
        Me.pathText.Text = Form1.openFileName

        Me.formateLabel.Location = New Point(5, 65)
        Me.formateLabel.Size = New Size(300, 17)
        ' The extension is found the same way as the name. For "C:\a\b.jpg" the dot is at position
        ' 7, and Substring(7) gives "jpg" without the dot, so the label text adds the dot itself.
        Form1.dotplace = InStrRev(Form1.openFileName, ".")
        Form1.fileFormat = Form1.openFileName.Substring(Form1.dotplace)
        Me.formateLabel.Text = "File Formate: . " + Form1.fileFormat

        Me.sizeLabel.Location = New Point(5, 90)
        Me.sizeLabel.Size = New Size(475, 17)
        Me.sizeLabel.Text = "Image Size: " & Form1.ximage & " x " & Form1.yimage & " Pixels"

        Me.resLabel.Location = New Point(5, 115)
        Me.resLabel.Size = New Size(475, 17)
        Me.resLabel.Text = "Image resolution: " & Form1.xResolution & " x " & Form1.yResolution & " ppi"

        tabpage1.Controls.AddRange(New Control() {fileLabel, pathLabel, pathText, formateLabel, sizeLabel, resLabel})
        tabControl1.Controls.AddRange(New Control() {tabpage1})
        ' Nothing built above is shown until the tab control is added to the form here.
        Me.Controls.Add(tabControl1)
    End Sub
End Class
