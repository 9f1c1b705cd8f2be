' Turns a scanned jpg or tif into editable text inside one MDI main window whose menus, toolbar
' and dialogs are built in code by Dialog. fileopen shows the chosen image in a child window, and
' OCRtool_Click runs MODI recognition on that file's first page and puts the text in a RichTextBox
' in a second child window, where it can be edited, searched, saved as RTF and printed. The flags
' fileOpened, imageFormOpen, textFormOpen, saveFlag and meClosing are the shared state that
' decides which commands are enabled and which actions are refused. The order is fixed: open an
' image, pick a language, then run OCR. The text window must close before File > Close Image
' works, and the main window closes only when the text is saved or the save prompt set meClosing.
Imports System.IO
Imports System.Drawing.Printing
Partial Public Class Form1
    ''' <summary>
    ''' Set in OCRtool_Click to the 1-based position InStrRev reports for the last directory
    ''' separator in openFileName, or 0 when there is none.
    ''' </summary>
    Public separatorPlace As Integer
    Public dotplace As Integer
    ''' <summary>
    ''' The bare file name cut from openFileName after the last separator, shown as the Window menu
    ''' entry for the text window.
    ''' </summary>
    Public fileName As String
    Public fileFormat As String
    ''' <summary>
    ''' Lets the main window close while the text is unsaved. textForm_FormClosing sets it after the
    ''' user answers the save prompt.
    ''' </summary>
    Dim meClosing As Boolean = False
    ' For Opening the File
    Public openFileName As String
    ''' <summary>
    ''' Recorded when a folder is chosen from File &gt; Select Directory.
    ''' </summary>
    Public folderName As String
    ''' <summary>
    ''' True only after fileopen has loaded an image without an exception. While it is False,
    ''' fileopen resets the open dialog to the chosen folder, and the close paths skip the stream
    ''' and path reset.
    ''' </summary>
    Public fileOpened As Boolean = False
    ''' <summary>
    ''' Stream from OpenFileDialog.OpenFile; fileopen disposes it once the picture has been copied
    ''' out of it.
    ''' </summary>
    Public fs As System.IO.FileStream
    ''' <summary>
    ''' Bitmap loaded fresh from openFileName by the first rotation after an image opens.
    ''' </summary>
    Public bitmap1 As Bitmap
    ''' <summary>
    ''' The rotated bitmap kept between rotations. Nothing means no turn has happened since the
    ''' image opened, so the next rotate reloads from disk; imageForm_FormClosed disposes it and
    ''' sets it back to Nothing.
    ''' </summary>
    Public bitmap2 As Bitmap
    ''' <summary>
    ''' Width the picture box gets in normal and actual-size view; it starts as the pixel width and
    ''' trades places with yAxislen on each quarter turn.
    ''' </summary>
    Public xAxislen As Integer
    Public yAxislen As Integer
    ''' <summary>
    ''' True while the shown bitmap has its original orientation, width along x. Each rotation flips
    ''' it, which tells the handlers whether the new box size is ximage by yimage or the swapped
    ''' pair.
    ''' </summary>
    Public imV As Boolean = True
    Public imH As Boolean = False
    ''' <summary>
    ''' Folder taken from Environment.CurrentDirectory in Dialog; every icon and the help file load
    ''' relative to it, so they must sit under the working directory the program starts in.
    ''' </summary>
    Public path As String

    ''' <summary>
    ''' The picture box in the current image window; pictureForm replaces it on each open, and the
    ''' view and rotate routines all resize this instance.
    ''' </summary>
    Dim picturebox1 As PictureBox

    Private Icon1 As System.Drawing.Icon

    ' Dialogs
    Private folderBrowserDialog1 As FolderBrowserDialog
    Private openFileDialog1 As OpenFileDialog
    Private saveFileDialog1 As SaveFileDialog
    Private printDialog1 As PrintDialog

    ' Menu bar
    Private MenuStrip1 As MenuStrip
    Private fileToolStripMenuItem As ToolStripMenuItem
    Private EditToolStripMenuItem As ToolStripMenuItem
    Private ViewToolStripMenuItem As ToolStripMenuItem
    Private ToolsToolStripMenuItem As ToolStripMenuItem
    Private WindowToolStripMenuItem As ToolStripMenuItem
    Private HelpToolStripMenuItem As ToolStripMenuItem

    Public Flowlayoutpanel1 As FlowLayoutPanel
    Public flowLayoutPanel2 As FlowLayoutPanel

    ' For Creating Toolkit Bar
    Private toolStrip1 As ToolStrip
    ''' <summary>
    ''' Declared WithEvents so the Handles clauses below attach to whatever button Dialog assigns.
    ''' </summary>
    Private WithEvents stripButtonOpen As ToolStripButton
    Private WithEvents stripButtonSave As ToolStripButton
    Private WithEvents stripButtonFullview As ToolStripButton
    Private WithEvents stripButtonNormalview As ToolStripButton
    ''' <summary>
    ''' Language choice for OCR. Its item strings are compared literally in OCRtool_Click, so
    ''' renaming an item in Dialog needs the same change there.
    ''' </summary>
    Dim stripcomboBox1 As ToolStripComboBox

    ' For The Toolkit And Menu Bar
    Private WithEvents folderToolStripMenuItem As ToolStripMenuItem
    Private WithEvents closeToolStripMenuItem As ToolStripMenuItem
    Private WithEvents openToolStripMenuItem As ToolStripMenuItem
    Private WithEvents Save As ToolStripMenuItem
    Private WithEvents Propertise As ToolStripMenuItem
    Private WithEvents Print As ToolStripMenuItem
    Private WithEvents Quit As ToolStripMenuItem
    Private WithEvents Undoedit As ToolStripMenuItem
    Private WithEvents Redoedit As ToolStripMenuItem
    Private WithEvents Copyedit As ToolStripMenuItem
    Private WithEvents Cutedit As ToolStripMenuItem
    Private WithEvents Pasteedit As ToolStripMenuItem
    Private WithEvents Deleteedit As ToolStripMenuItem
    Private WithEvents Findedit As ToolStripMenuItem
    Private WithEvents Normalview As ToolStripMenuItem
    Private WithEvents Originalview As ToolStripMenuItem
    Private WithEvents Fitview As ToolStripMenuItem
    Private WithEvents Rotateleftview As ToolStripMenuItem
    Private WithEvents Rotaterightview As ToolStripMenuItem
    Private WithEvents OCRtool As ToolStripMenuItem
    Private WithEvents OCRtoolima As ToolStripMenuItem
    Private WithEvents Nameimagewindow As ToolStripMenuItem
    Private WithEvents Nametextwindow As ToolStripMenuItem
    Private WithEvents Infohelp As ToolStripMenuItem
    Private WithEvents Companyhelp As ToolStripMenuItem

    ' Other Form Objects
    ' MODI Object
    Public miDoc As MODI.Document ' Microsoft Office Document Image Object
    ''' <summary>
    ''' First page of miDoc, the only page the program measures or recognizes.
    ''' </summary>
    Public img As MODI.Image
    Public miLayout As MODI.Layout
    ''' <summary>
    ''' MODI language constant picked in OCRtool_Click from the combo box text and passed to
    ''' img.OCR.
    ''' </summary>
    Public LangId As MODI.MiLANGUAGES  'Ocr Language Id
    ''' <summary>
    ''' Recognized text plus a trailing CRLF, copied into richTextBox1 when the text window is
    ''' built.
    ''' </summary>
    Public strLayoutInfo As String 'String Which store the Text
    ''' <summary>
    ''' Receives miLayout.NumFonts converted to a string, and docToPrint_PrintPage passes it to New
    ''' Font as the family name.
    ''' </summary>
    Public textFont As String

    ' for Printform
    Private WithEvents docToPrint As New PrintDocument

    'Strechimage
    Public imRatio As Integer
    ''' <summary>
    ''' Page DPI and pixel size from MODI. fileopen warns on low DPI, and the pixel size sets the
    ''' first box size and the sizes rotation swaps between.
    ''' </summary>
    Public xResolution As Integer
    Public yResolution As Integer
    Public ximage As Integer
    Public yimage As Integer

    'Save flag
    Public saveFlag As Boolean = True

    ' Search in Form
    Public findOpen As Boolean = False

    ' Text Form
    Public textFormOpen As Boolean = False

    ''' <summary>
    ''' Opens openFileName as a new MODI document and reads the first page's DPI and pixel size into
    ''' the fields above, from which imRatio is derived. It leaves the document open, so the caller
    ''' decides when to close it: fileopen does so in its Finally, while OCRtool_Click keeps it open
    ''' for recognition.
    ''' </summary>
    Sub openDocument()
        miDoc = New MODI.Document
        miDoc.Create(openFileName)
        img = miDoc.Images.Item(0)

        xResolution = img.XDPI
        yResolution = img.YDPI
        ximage = img.PixelWidth
        yimage = img.PixelHeight
        imRatio = (yimage / ximage)
    End Sub

    ' Image Form
    Public imageFormOpen As Boolean = False

    ''' <summary>
    ''' WithEvents so imageForm_FormClosed runs however the image window is closed.
    ''' </summary>
    Private WithEvents imageForm As Form
    ''' <summary>
    ''' WithEvents so textForm_FormClosing can prompt to save; the handler follows each new window
    ''' OCRtool_Click creates.
    ''' </summary>
    Public WithEvents textForm As Form


    ''' <summary>
    ''' Creates a fresh MDI child holding a new picture box, replacing both fields on each call. The
    ''' box starts 75 pixels from the left at 1000 x 1400, and fileopen resizes it once the image is
    ''' in. The icon comes from path\Icon\Form1.ico, so a missing icon throws here and fileopen's
    ''' Catch reports it.
    ''' </summary>
    Private Sub pictureForm()


        imageForm = New Form
        imageForm.MdiParent = Me
        imageForm.AutoScroll = True
        imageForm.BackColor = System.Drawing.SystemColors.ControlDark
        picturebox1 = New PictureBox
        picturebox1.Location = New System.Drawing.Point(75, 0)
        picturebox1.Size = New System.Drawing.Size(1000, 1400)
        picturebox1.BackColor = System.Drawing.SystemColors.ControlDark
        imageForm.Icon = New System.Drawing.Icon(path & "\Icon\Form1.ico")
        imageForm.Controls.Add(picturebox1)
        imageForm.PerformLayout()
        ' Show places it inside the main window because MdiParent was set first.
        imageForm.Show()

    End Sub

#Region "Main Form Control"

    ''' <summary>
    ''' Builds the whole main window in code: MDI container, menu bar, toolbar, dialogs and title.
    ''' Most items start disabled, and fileopen, OCRtool_Click, the view routines and the close
    ''' handlers switch them as state changes. Every Image.FromFile and Icon load below throws if
    ''' its file is missing under path, so the icon files must be present before this runs.
    ''' </summary>
    Public Sub Dialog()
        BackColor = System.Drawing.SystemColors.ControlDark
        AutoScroll = True
        ' Must be True before pictureForm and OCRtool_Click make this form the MdiParent of their
        ' child windows.
        IsMdiContainer = True
        printDialog1 = New PrintDialog
        MenuStrip1 = New MenuStrip
        ' set form Icon
        path = Environment.CurrentDirectory
        Me.Icon = New System.Drawing.Icon(path & "\Icon\Form1.ico")
        ' set MenuBar

        ' build the File Menu
        fileToolStripMenuItem = New ToolStripMenuItem
        ' Each assignment to a WithEvents field here attaches its Handles method, so these lines
        ' also wire the click events.
        openToolStripMenuItem = New ToolStripMenuItem
        folderToolStripMenuItem = New ToolStripMenuItem
        closeToolStripMenuItem = New ToolStripMenuItem
        Save = New ToolStripMenuItem
        Propertise = New ToolStripMenuItem
        Print = New ToolStripMenuItem
        Quit = New ToolStripMenuItem

        ' build the edit Menu
        EditToolStripMenuItem = New ToolStripMenuItem
        Undoedit = New ToolStripMenuItem
        Redoedit = New ToolStripMenuItem
        Copyedit = New ToolStripMenuItem
        Cutedit = New ToolStripMenuItem
        Pasteedit = New ToolStripMenuItem
        Deleteedit = New ToolStripMenuItem
        Findedit = New ToolStripMenuItem

        ' build the View Menu
        ViewToolStripMenuItem = New ToolStripMenuItem
        Normalview = New ToolStripMenuItem
        Originalview = New ToolStripMenuItem
        Fitview = New ToolStripMenuItem
        Rotateleftview = New ToolStripMenuItem
        Rotaterightview = New ToolStripMenuItem
        ' build the Tools Menu
        ToolsToolStripMenuItem = New ToolStripMenuItem
        OCRtool = New ToolStripMenuItem
        OCRtoolima = New ToolStripMenuItem

        ' build the window Menu
        WindowToolStripMenuItem = New ToolStripMenuItem
        Nameimagewindow = New ToolStripMenuItem
        Nametextwindow = New ToolStripMenuItem

        ' build the help Menu
        HelpToolStripMenuItem = New ToolStripMenuItem
        Infohelp = New ToolStripMenuItem
        Companyhelp = New ToolStripMenuItem

        ' prepare toolStrip
        toolStrip1 = New ToolStrip
        stripButtonOpen = New ToolStripButton
        stripButtonSave = New ToolStripButton
        stripButtonFullview = New ToolStripButton
        stripButtonNormalview = New ToolStripButton
        stripcomboBox1 = New ToolStripComboBox

        ' add the menus to the menubar
        MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {fileToolStripMenuItem, Me.EditToolStripMenuItem, Me.ViewToolStripMenuItem, Me.ToolsToolStripMenuItem, Me.WindowToolStripMenuItem, HelpToolStripMenuItem})
        MenuStrip1.Location = New System.Drawing.Point(0, 0)
        MenuStrip1.Dock = System.Windows.Forms.DockStyle.Top
        MenuStrip1.LayoutStyle = ToolStripLayoutStyle.HorizontalStackWithOverflow

        ' Add Menus to File
        fileToolStripMenuItem.DropDownItems.AddRange(New ToolStripMenuItem() {openToolStripMenuItem, closeToolStripMenuItem, folderToolStripMenuItem, Save, Propertise, Print, Quit})
        fileToolStripMenuItem.Text = "&File"

        openToolStripMenuItem.Text = "Open"
        openToolStripMenuItem.Image = Image.FromFile(path & "/Icon/foldericon.bmp")
        folderToolStripMenuItem.Text = "Select Directory"
        closeToolStripMenuItem.Text = "Close Image"
        closeToolStripMenuItem.Enabled = False
        Save.Text = "Save TextFile"
        Save.Image = Image.FromFile(path & "/Icon/saveicon.bmp")
        Save.Enabled = False
        Propertise.Text = "Propertise"
        Propertise.Enabled = False
        Print.Text = "Print"
        Print.Enabled = False
        Quit.Text = "Exit"

        ' add menus to Edit
        EditToolStripMenuItem.DropDownItems.AddRange(New ToolStripMenuItem() {Undoedit, Redoedit, Copyedit, Cutedit, Pasteedit, Deleteedit, Findedit})
        EditToolStripMenuItem.Text = "&Edit"
        Undoedit.Text = "Undo"
        Undoedit.Enabled = False
        Redoedit.Text = "Redo"
        Redoedit.Enabled = False
        Copyedit.Text = "Copy"
        Copyedit.Enabled = False
        Cutedit.Text = "Cut"
        Cutedit.Enabled = False
        Pasteedit.Text = "Paste"
        Pasteedit.Enabled = False
        Deleteedit.Text = "Delete"
        Deleteedit.Enabled = False
        Findedit.Text = "Find"
        Findedit.Enabled = False

        ' add menus to View
        ViewToolStripMenuItem.DropDownItems.AddRange(New ToolStripMenuItem() {Normalview, Originalview, Fitview, Rotateleftview, Rotaterightview})
        ViewToolStripMenuItem.Text = "&View"
        Normalview.Text = "Normal View"
        Normalview.Enabled = False
        Originalview.Text = "Actual Size"
        Originalview.Enabled = False
        Fitview.Text = "Strech to fit"
        Fitview.Enabled = False
        Rotateleftview.Text = "Rotate -90°"
        Rotateleftview.Enabled = False
        Rotaterightview.Text = "Rotate +90°"
        Rotaterightview.Enabled = False

        ' add menus to Tools
        ToolsToolStripMenuItem.DropDownItems.AddRange(New ToolStripMenuItem() {OCRtool, OCRtoolima})
        ' Convert To Text is enabled by fileopen after a successful load.
        ToolsToolStripMenuItem.Text = "&Tools"
        OCRtool.Text = "Convert To Text"
        OCRtool.Image = Image.FromFile(path & "/Icon/toolcu.gif")
        OCRtool.Enabled = False
        OCRtoolima.Text = "Convert text with image"
        OCRtoolima.Enabled = False

        ' add menus to Window
        WindowToolStripMenuItem.DropDownItems.AddRange(New ToolStripMenuItem() {Nameimagewindow, Nametextwindow})
        WindowToolStripMenuItem.Text = "&Window"
        ' Hidden until a window exists; fileopen and OCRtool_Click set the text to the file name
        ' and show them.
        Nameimagewindow.Visible = False
        Nametextwindow.Visible = False
        ' add menus to Help
        HelpToolStripMenuItem.DropDownItems.AddRange(New ToolStripMenuItem() {Infohelp, Companyhelp})
        HelpToolStripMenuItem.Text = "&Help"
        Infohelp.Text = "Help F1"
        ' Setting ShortcutKeys makes F1 raise Infohelp.Click even while the menu is closed.
        Infohelp.ShortcutKeys = System.Windows.Forms.Keys.F1
        Companyhelp.Text = "About jpgText"

        ' Build the toolkit
        toolStrip1.Location = New System.Drawing.Point(0, 25)
        toolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {stripButtonOpen, stripButtonSave, stripButtonFullview, stripButtonNormalview, stripcomboBox1})
        stripButtonSave.Enabled = False
        stripButtonFullview.Enabled = False
        stripButtonNormalview.Enabled = False
        stripcomboBox1.Enabled = False

        ' Toolkit Icons Path 
        stripButtonOpen.Image = Image.FromFile(path & "/Icon/foldericon.bmp")
        stripButtonOpen.Text = "Open"
        stripButtonSave.Image = Image.FromFile(path & "/Icon/saveicon.bmp")
        stripButtonSave.Text = "Save text"
        stripButtonFullview.Image = Image.FromFile(path & "/Icon/strechicon.bmp")
        stripButtonFullview.Text = "Fit to screen"
        stripButtonNormalview.Image = Image.FromFile(path & "/Icon/realicon.bmp")
        stripButtonNormalview.Text = "Normal view"
        stripcomboBox1.Text = "Select Language"
        ' OCRtool_Click maps these four strings to MODI language constants by exact text.
        stripcomboBox1.Items.AddRange(New Object() {"System Default", "English", "Spanish", "French"})


        ' The menu strip is added after the toolbar, which puts it lower in z-order, so it docks
        ' first and sits above the toolbar at the top.
        Me.Controls.Add(toolStrip1)
        Me.Controls.Add(MenuStrip1)
        Me.PerformLayout()

        openFileDialog1 = New OpenFileDialog
        folderBrowserDialog1 = New FolderBrowserDialog
        saveFileDialog1 = New SaveFileDialog


        ' Filter index 1 is the jpg entry, so jpg files are listed first; fileopen sets the same
        ' values again before every open.
        openFileDialog1.DefaultExt = "jpg"
        openFileDialog1.Filter = "jpg files (*.jpg)|*.jpg|tif files (*.tif)|*.tif"

        ' Shown by File > Select Directory; its SelectedPath becomes the open dialog's start
        ' folder while no image is loaded.
        folderBrowserDialog1.Description = "Select the directory that you want to use As the default."
        Me.folderBrowserDialog1.ShowNewFolderButton = True
        Text = "jpgText"

    End Sub

#End Region

#Region "File Work"
    ' for opening the file
    Private Sub fileopen()
        ' Opens one image into a new child window. fileOpened is False whenever no image is shown,
        ' so each open starts the dialog in the Select Directory folder with no preselected name.
        ' A second open while an image is shown only gets a message.
        openFileDialog1.DefaultExt = "jpg"
        openFileDialog1.Filter = "jpg files (*.jpg)|*.jpg|tif files (*.tif)|*.tif"
        Dim mydialogresult As DialogResult

        If fileOpened = False Then
            openFileDialog1.InitialDirectory = Me.folderBrowserDialog1.SelectedPath
            openFileDialog1.FileName = Nothing

        End If

        ' Only one image at a time: imageFormOpen stays True until the image window closes.
        If imageFormOpen = False Then
            mydialogresult = openFileDialog1.ShowDialog()
            If mydialogresult = Windows.Forms.DialogResult.OK Then
                openFileName = openFileDialog1.FileName

                Try
                    ' OpenFile opens the chosen file for reading.
                    fs = openFileDialog1.OpenFile
                    pictureForm()
                    ' Image.FromStream needs its stream open for the life of the image, so copying
                    ' it into a new Bitmap lets fs be disposed a few lines below without breaking
                    ' the picture.
                    picturebox1.Image = New Bitmap(Image.FromStream(fs))
                    ' AutoSize makes the box take the image's own size, replacing the size set
                    ' just before; the box is sized once more from the MODI pixel size further
                    ' down.
                    picturebox1.Size = New Size(My.Computer.Screen.WorkingArea.Width, My.Computer.Screen.WorkingArea.Height)
                    picturebox1.SizeMode = PictureBoxSizeMode.AutoSize
                    fs.Dispose()
                    fileOpened = True
                    ' From here the view, rotate, OCR and Properties commands become usable; Fit
                    ' stays off until a rotation or another view enables it.
                    closeToolStripMenuItem.Enabled = True
                    stripButtonNormalview.Enabled = True
                    stripcomboBox1.Enabled = True
                    Normalview.Enabled = True
                    Originalview.Enabled = True
                    Rotateleftview.Enabled = True
                    Rotaterightview.Enabled = True
                    OCRtool.Enabled = True
                    Propertise.Enabled = True


                    Nameimagewindow.Text = openFileName
                    Nameimagewindow.Visible = True

                    ' Reads DPI and pixel size; an exception from MODI lands in the Catch like any
                    ' other load error and leaves fileOpened False.
                    openDocument()

                    ' Either axis at or below 200 DPI triggers the warning, so a 300 x 150 DPI
                    ' scan warns and a 300 x 300 one does not. The load continues either way.
                    If (xResolution <= 200 Or yResolution <= 200) Then
                        MsgBox("For Better results the image should be scanned more than 200X200 ppi")
                    End If

                    imageFormOpen = True
                    ' The pixel size becomes the display size used by normal and actual-size view;
                    ' rotation swaps these two values.
                    xAxislen = ximage
                    yAxislen = yimage
                    picturebox1.Size = New Size(xAxislen, yAxislen)


                Catch myException As Exception
                    MessageBox.Show("An error occurred while attempting to load the file. The error is:" & System.Environment.NewLine & myException.ToString & System.Environment.NewLine)
                    ' Releases the stream when the failure came after OpenFile succeeded.
                    If fs IsNot Nothing Then fs.Dispose()
                    fileOpened = False
                Finally
                    ' Runs on success and failure alike, so MODI does not keep the document open
                    ' between steps. A load that failed before openDocument() has none to close.
                    If miDoc IsNot Nothing Then miDoc.Close(False)
                    ' The page object belongs to the document just closed, so the reference is
                    ' dropped with it.
                    img = Nothing
                End Try

                ' Keeps Close Image in step with whether the load succeeded.
                closeToolStripMenuItem.Enabled = fileOpened

            ElseIf mydialogresult = Windows.Forms.DialogResult.Cancel Then
                Exit Sub
            End If


        Else
            MsgBox("Image is Already open")
        End If

    End Sub
    'Properties
    Private Sub Propertise_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Propertise.Click
        ' Opens the Properties form modally, so the main window waits until it closes.
        Dim C As New Properties
        C.ShowDialog()
    End Sub
    'Save the file in RTF format
    Private Sub fileSave()
        ' Saves the editor contents as RTF to a path chosen in the dialog. saveFlag becomes True
        ' only when SaveFile runs, so cancelling the dialog leaves the text marked unsaved, which
        ' textForm_FormClosing reads right after calling this.
        saveFileDialog1.DefaultExt = ".rtf"
        saveFileDialog1.Filter = "RTF Files (*.rtf)|*.rtf"
        saveFileDialog1.Title = "Save an Text File"
        If saveFileDialog1.ShowDialog() <> Windows.Forms.DialogResult.OK Then Exit Sub

        ' If the file name is not an empty string open it for saving.
        If saveFileDialog1.FileName <> "" Then
            ' SaveFile with only a path writes rich text format and replaces an existing file; by
            ' default the dialog has already asked before replacing one.
            richTextBox1.SaveFile(saveFileDialog1.FileName)
            saveFlag = True
        End If

    End Sub

#End Region

#Region "View Work "

    'fonctions of view image

    Private Sub strechimage()
        ' Fills the image window with the picture, stretched to the window's outer size without
        ' keeping the aspect ratio. Fit is disabled while it is active and the other two views are
        ' enabled, so each view turns off only its own command. Exceptions are only reported.
        Try
            picturebox1.Location = New System.Drawing.Point(0, 0)
            picturebox1.Size = New Size(imageForm.Width, imageForm.Height)
            picturebox1.SizeMode = PictureBoxSizeMode.StretchImage

            Fitview.Enabled = False
            stripButtonFullview.Enabled = False
            Normalview.Enabled = True
            Originalview.Enabled = True
            stripButtonNormalview.Enabled = True
        Catch myException As Exception
            MsgBox("exception occured")
        End Try
    End Sub
    Private Sub NormalViewFunc()
        ' Shows the bitmap unscaled from the top-left corner in a box of xAxislen by yAxislen,
        ' which already reflect any rotation, so a 1000 x 1400 image turned once gets a 1400 x
        ' 1000 box.
        Try

            picturebox1.Location = New System.Drawing.Point(0, 0)
            picturebox1.Size = New System.Drawing.Size(xAxislen, yAxislen)
            picturebox1.SizeMode = PictureBoxSizeMode.Normal
            Fitview.Enabled = True
            stripButtonFullview.Enabled = True
            Normalview.Enabled = False
            Originalview.Enabled = True
            stripButtonNormalview.Enabled = False
        Catch myexception As Exception
            MsgBox(myexception.ToString)
        End Try

    End Sub
    Private Sub originalViewFunc()
        ' Same box size as the normal view but in CenterImage mode, which centers the bitmap in
        ' the box and crops whatever does not fit.
        Try
            picturebox1.Location = New System.Drawing.Point(0, 0)
            picturebox1.Size = New Size(xAxislen, yAxislen)
            picturebox1.SizeMode = PictureBoxSizeMode.CenterImage
            Fitview.Enabled = True
            stripButtonFullview.Enabled = True
            Normalview.Enabled = True
            Originalview.Enabled = False
            stripButtonNormalview.Enabled = True
        Catch myexception As Exception
            ' This message is shown for any exception in the block.
            MsgBox("Already a originalview")

        End Try
    End Sub
#End Region
    'Ocr Work

#Region "OCR WORK"


    ''' <summary>
    ''' Runs OCR on the open image and shows the text in a new editable child window. It needs an
    ''' open image, because openDocument reads openFileName, and a language chosen in the toolbar
    ''' box; only one text window may exist at a time. Any exception shows a generic message, and
    ''' the Finally restores the cursor even after the early exit for a missing language.
    ''' </summary>
    Private Sub OCRtool_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OCRtool.Click
        Try

            If textFormOpen = False Then
                ' this makes the cursor change into the WaitCursor
                Me.Cursor = Cursors.WaitCursor
                ' fileopen closed the document after loading, so it is opened again here, which
                ' also refreshes img for the OCR call below.
                openDocument()

                ' With no language picked, the document just opened is closed again before
                ' leaving.
                If stripcomboBox1.SelectedItem Is Nothing Then
                    MsgBox("Select the language First")
                    miDoc.Close(False)
                    Exit Sub
                ElseIf stripcomboBox1.SelectedItem = "System Default" Then
                    LangId = MODI.MiLANGUAGES.miLANG_SYSDEFAULT
                ElseIf stripcomboBox1.SelectedItem = "English" Then
                    LangId = MODI.MiLANGUAGES.miLANG_ENGLISH
                ElseIf stripcomboBox1.SelectedItem = "Spanish" Then
                    LangId = MODI.MiLANGUAGES.miLANG_SPANISH
                ElseIf stripcomboBox1.SelectedItem = "French" Then
                    LangId = MODI.MiLANGUAGES.miLANG_FRENCH
                End If

                ' The two True arguments ask MODI to detect page orientation and straighten the
                ' page before recognition; the results are then read from img.Layout.
                img.OCR(LangId, True, True)
                miLayout = img.Layout
                strLayoutInfo = miLayout.Text & vbCrLf
                textFont = miLayout.NumFonts

                ' A new window and a new richTextBox1 on each run; because richTextBox1 is
                ' WithEvents, its TextChanged, SelectionChanged and mouse handlers move to the new
                ' box.
                textForm = New Form
                textForm.MdiParent = Me
                richTextBox1 = New System.Windows.Forms.RichTextBox()
                richTextBox1.Location = New System.Drawing.Point(0, 0)
                ' The box is 15 pixels narrower and 35 pixels shorter than the form to leave room
                ' for border and title bar, and the four-way anchor keeps that margin as the
                ' window is resized.
                richTextBox1.Size = New System.Drawing.Size(400, 400)
                ' Setting Text raises TextChanged, which already marks the text unsaved and
                ' refreshes Undo and Redo.
                richTextBox1.Text = strLayoutInfo
                richTextBox1.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right
                textForm.Size = New System.Drawing.Size(415, 435)
                textForm.Icon = New System.Drawing.Icon(path & "\Icon\Form1.ico")
                textForm.Controls.Add(richTextBox1)
                textForm.AutoScroll = True
                textForm.Text = "rtf Text"
                textForm.PerformLayout()
                textForm.Show()

                ' Fresh OCR text counts as unsaved, so closing the text window asks to save it.
                saveFlag = False
                stripButtonSave.Enabled = True
                Save.Enabled = True
                Findedit.Enabled = True
                Print.Enabled = True


                ' InStrRev is 1-based and Substring is 0-based, so this skips the separator. For
                ' "C:\scans\page.jpg", InStrRev gives 9 and Substring(9) gives "page.jpg". With no
                ' separator, InStrRev gives 0 and the whole name is kept.
                separatorPlace = InStrRev(openFileName, System.IO.Path.DirectorySeparatorChar)
                fileName = openFileName.Substring(separatorPlace)
                Nametextwindow.Text = fileName & " - Rtf Text"
                Nametextwindow.Visible = True


                ' Paste is enabled only if the clipboard holds text at this moment; later
                ' clipboard changes do not update it.
                If System.Windows.Forms.Clipboard.ContainsData(DataFormats.Text) Then
                    Pasteedit.Enabled = True
                End If


                Me.Cursor = Cursors.Default


                ' Set last, so an exception before this point leaves textFormOpen False.
                textFormOpen = True
            Else
                MsgBox("Close the textbox first")
            End If
        Catch myException As Exception
            MsgBox("Tool cann't run")
        Finally
            Me.Cursor = Cursors.Default

        End Try
    End Sub
#End Region

#Region "Print Work"
    ' for printing 
    Private Sub print_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Print.Click
        ' Binds the dialog to docToPrint and prints only when the user confirms; Print then raises
        ' docToPrint_PrintPage.
        Try

            printDialog1.AllowSomePages = True
            printDialog1.ShowHelp = True
            printDialog1.Document = docToPrint


            Dim dr As DialogResult = printDialog1.ShowDialog()
            If dr = Windows.Forms.DialogResult.OK Then
                docToPrint.Print()
            End If

        Catch myexception As Exception
            MsgBox(myexception.ToString)
        End Try
    End Sub
    ''' <summary>
    ''' Draws the whole editor text in one DrawString call at 10, 10 in 12 point regular type, with
    ''' textFont as the family name. HasMorePages is left False, so the job ends after this one
    ''' page.
    ''' </summary>
    Private Sub docToPrint_PrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles docToPrint.PrintPage

        Try
            Dim textToPrint As String = richTextBox1.Text
            Dim myFont As New Font(textFont, 12, FontStyle.Regular)
            e.Graphics.DrawString(textToPrint, myFont, Brushes.Black, 10, 10)
        Catch myexception As Exception
            MsgBox(myexception.ToString)
        End Try
    End Sub
#End Region

#Region "image rotation"
    ''' <summary>
    ''' Turns the shown image a quarter turn clockwise. The first turn after opening loads a fresh
    ''' copy from openFileName; later turns rotate bitmap2 in place. imV tracks orientation, so the
    ''' box size alternates: a 1000 x 1400 image becomes 1400 x 1000 after one turn and 1000 x 1400
    ''' after two. Both rotate handlers share bitmap2 and imV, so left and right turns can be mixed
    ''' freely.
    ''' </summary>
    Private Sub Rotaterightview_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Rotaterightview.Click
        If bitmap2 Is Nothing Then
            ' Image.FromFile keeps the file open until the bitmap is disposed, which
            ' imageForm_FormClosed does through bitmap2.
            bitmap1 = CType(Image.FromFile(openFileName), Bitmap)
            bitmap1.RotateFlip(RotateFlipType.Rotate90FlipNone)
            ' bitmap2 refers to the same object, not a copy, so later turns change the picture
            ' shown.
            bitmap2 = bitmap1
            ' imV is True on this path, because bitmap2 is Nothing only before the first turn or
            ' after a close, and the close resets imV, so the first turn always moves to the
            ' sideways size.
            xAxislen = yimage
            yAxislen = ximage
            picturebox1.Size = New Size(xAxislen, yAxislen)
            picturebox1.Image = bitmap1
            imV = False
        ElseIf bitmap2 IsNot Nothing Then
            bitmap2.RotateFlip(RotateFlipType.Rotate90FlipNone)
            If imV = True Then
                xAxislen = yimage
                yAxislen = ximage
                picturebox1.Size = New Size(xAxislen, yAxislen)
                picturebox1.Image = bitmap2
                imV = False
            ElseIf imV = False Then
                xAxislen = ximage
                yAxislen = yimage
                picturebox1.Size = New Size(xAxislen, yAxislen)
                picturebox1.Image = bitmap2
                imV = True
            End If
        Else
            MsgBox("Operation cann't be performed")
        End If
        ' A rotated image can be stretched, so Fit is enabled after every turn.
        Fitview.Enabled = True
        stripButtonFullview.Enabled = True
    End Sub

    ''' <summary>
    ''' Counterclockwise twin of Rotaterightview_Click: Rotate270FlipNone is a quarter turn the
    ''' other way, and the size and imV logic is identical.
    ''' </summary>
    Private Sub Rotatelefttview_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Rotateleftview.Click
        If bitmap2 Is Nothing Then
            bitmap1 = CType(Image.FromFile(openFileName), Bitmap)
            bitmap1.RotateFlip(RotateFlipType.Rotate270FlipNone)
            bitmap2 = bitmap1
            xAxislen = yimage
            yAxislen = ximage
            picturebox1.Size = New Size(xAxislen, yAxislen)
            picturebox1.Image = bitmap1
            imV = False
        ElseIf bitmap2 IsNot Nothing Then
            bitmap2.RotateFlip(RotateFlipType.Rotate270FlipNone)
            If imV = True Then
                xAxislen = yimage
                yAxislen = ximage
                picturebox1.Size = New Size(xAxislen, yAxislen)
                picturebox1.Image = bitmap2
                imV = False
            ElseIf imV = False Then
                xAxislen = ximage
                yAxislen = yimage
                picturebox1.Size = New Size(xAxislen, yAxislen)
                picturebox1.Image = bitmap2

                imV = True
            End If
        Else
            MsgBox("Operation cann't be performed")
        End If
        Fitview.Enabled = True
        stripButtonFullview.Enabled = True
    End Sub


#End Region

#Region "Events Handling for View Work "

    ''' <summary>
    ''' Menu and toolbar commands call one shared routine each, so the enable states they set stay
    ''' the same whichever is used.
    ''' </summary>
    Private Sub Normalview_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Normalview.Click
        NormalViewFunc()

    End Sub
    Private Sub stripButtonNormalview_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles stripButtonNormalview.Click
        NormalViewFunc()
    End Sub

    Private Sub Originalview_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Originalview.Click
        originalViewFunc()

    End Sub


    Private Sub Fitview_click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Fitview.Click
        strechimage()

    End Sub
    Private Sub stripButtonFitview_click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles stripButtonFullview.Click
        strechimage()
    End Sub


#End Region

#Region "Event Handling "

    ''' <summary>
    ''' Both open commands go through fileopen.
    ''' </summary>
    Private Sub openToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles openToolStripMenuItem.Click
        fileopen()
    End Sub

    Private Sub stripButtonOpen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles stripButtonOpen.Click
        fileopen()
    End Sub

    ''' <summary>
    ''' Also raised when closeToolStripMenuItem_Click calls imageForm.Close.
    ''' </summary>
    Private Sub imageForm_FormClosed(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles imageForm.FormClosed
        ' Resets the image state and commands when the image window closes, whether by its own
        ' close box or from File > Close Image. If any step throws, the rest of the Try is skipped
        ' and a message shown, but the Finally still runs.
        Try
            picturebox1.Image = Nothing
            ' fileopen closed miDoc after loading, and OCRtool_Click opens it again and leaves it
            ' open after a successful run.
            miDoc.Close(False)
            img = Nothing
            If fileOpened Then
                openFileName = Nothing
                fs.Close()
                fileOpened = False
            End If

            ' Disabling Tool items on File close
            closeToolStripMenuItem.Enabled = False

            stripButtonNormalview.Enabled = False
            stripcomboBox1.Enabled = False
            Normalview.Enabled = False

            Originalview.Enabled = False
            stripButtonFullview.Enabled = False
            Fitview.Enabled = False
            Rotateleftview.Enabled = False
            Rotaterightview.Enabled = False

            Nameimagewindow.Text = Nothing
            Nameimagewindow.Visible = False

            Print.Enabled = False
            Propertise.Enabled = False

            OCRtool.Enabled = False
            imageFormOpen = False


        Catch myException As Exception
            MsgBox("File is not Open")
        Finally
            ' The language box, the rotated bitmap and imV go back to their start values, so the
            ' next image starts unrotated with no language chosen.
            stripcomboBox1.SelectedItem = Nothing
            stripcomboBox1.Text = "Select Language"
            ' Disposing bitmap2 also releases the file that Image.FromFile opened in the rotate
            ' handlers.
            If bitmap2 IsNot Nothing Then bitmap2.Dispose()
            bitmap2 = Nothing
            imV = True

        End Try

    End Sub

    Private Sub closeToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles closeToolStripMenuItem.Click
        ' Closes the image through the menu, and is refused while a text window exists.
        Try
            If textFormOpen = False Then
                picturebox1.Image = Nothing
                ' Closing raises imageForm_FormClosed, which resets rotation state and the language
                ' box. The steps below run after that handler returns.
                imageForm.Close()

                ' These resets repeat what imageForm_FormClosed has just done; an exception here
                ' jumps to the Catch message.
                miDoc.Close(False)
                img = Nothing

                If fileOpened Then
                    openFileName = Nothing
                    fs.Close()
                    fileOpened = False
                End If

                ' Disabling Tool items on File close
                closeToolStripMenuItem.Enabled = False

                stripButtonNormalview.Enabled = False
                stripcomboBox1.Enabled = False
                Normalview.Enabled = False

                Originalview.Enabled = False
                stripButtonFullview.Enabled = False
                Fitview.Enabled = False
                Rotateleftview.Enabled = False
                Rotaterightview.Enabled = False
                Nameimagewindow.Text = Nothing
                Nameimagewindow.Visible = False
                Print.Enabled = False

                imageFormOpen = False
            Else
                MsgBox("Close the Text window first")
            End If
        Catch myException As Exception
            MsgBox("File is not Open")
        End Try
    End Sub

    Private Sub Save_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Save.Click
        fileSave()
    End Sub

    Private Sub stripButtonSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles stripButtonSave.Click
        fileSave()
    End Sub



    ''' <summary>
    ''' Brings the image window to the front; any exception from Activate is shown as a message.
    ''' </summary>
    Private Sub Nameimagewindow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Nameimagewindow.Click
        Try
            imageForm.Activate()
        Catch myexception As Exception
            MsgBox(myexception.ToString)
        End Try
    End Sub

    Private Sub Nametextwindow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Nametextwindow.Click
        Try
            textForm.Activate()
        Catch myexception As Exception
            MsgBox(myexception.ToString)
        End Try
    End Sub

    Private Sub Infohelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Infohelp.Click
        ' Help.ShowHelp opens the compiled help file found under path.
        Help.ShowHelp(Me, path & "\Help\Help.chm")
    End Sub

    Private Sub Companyhelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Companyhelp.Click
        Dim C As New AboutBox1
        C.ShowDialog()
    End Sub

#End Region

#Region "RichTextBox Work "

    ''' <summary>
    ''' Shared by the form-level menu built in CMS and the editor menu built in ContextHandler;
    ''' whichever ran last owns the field.
    ''' </summary>
    Private contextMenuStrip1 As ContextMenuStrip
    ''' <summary>
    ''' WithEvents, so each reassignment in ContextHandler moves the Click handlers onto the new
    ''' items.
    ''' </summary>
    Private WithEvents cmCut, cmCopy, cmPaste, cmDelete, cmSelect As ToolStripMenuItem

    Public WithEvents richTextBox1 As RichTextBox

    ''' <summary>
    ''' Gives the main form a context menu whose single item is rebuilt each time it opens;
    ''' components is replaced with a new Container that owns the strip.
    ''' </summary>
    Public Sub CMS()
        components = New System.ComponentModel.Container()
        Me.contextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(components)
        AddHandler contextMenuStrip1.Opening, AddressOf cms_Opening
        Me.ContextMenuStrip = contextMenuStrip1
    End Sub

    ''' <summary>
    ''' Clearing first keeps repeated openings from stacking copies of the item, and leaving Cancel
    ''' False lets the menu show.
    ''' </summary>
    Sub cms_Opening(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs)
        contextMenuStrip1.Items.Clear()
        contextMenuStrip1.Items.Add("What's This")
        e.Cancel = False
    End Sub


    ' determine not to show the context menu or show it
    Private Sub richTextBox1_MouseLeave(ByVal Sender As Object, ByVal e As EventArgs) Handles richTextBox1.MouseLeave
        Me.contextMenuStrip1 = New ContextMenuStrip
        Me.contextMenuStrip1.Items.Clear()
        Me.ContextMenuStrip = contextMenuStrip1
        CMS()
    End Sub

    ''' <summary>
    ''' Builds a new five-item editor menu on each right-click and also makes it the form's context
    ''' menu until the pointer leaves the editor.
    ''' </summary>
    Private Sub ContextHandler(ByVal Sender As Object, ByVal e As MouseEventArgs)
        ' Build the context menu

        contextMenuStrip1 = New ContextMenuStrip

        cmCut = New ToolStripMenuItem
        cmCut.Text = "Cut"

        cmCopy = New ToolStripMenuItem
        cmCopy.Text = "Copy"

        cmPaste = New ToolStripMenuItem
        cmPaste.Text = "Paste"

        cmDelete = New ToolStripMenuItem
        cmDelete.Text = "Delete"

        cmSelect = New ToolStripMenuItem
        cmSelect.Text = "Select All"

        contextMenuStrip1.Items.Clear()
        Me.ContextMenuStrip = contextMenuStrip1

        ' add items to the context menu
        contextMenuStrip1.Items.AddRange(New ToolStripMenuItem() {cmCut, cmCopy, cmPaste, cmDelete, cmSelect})
    End Sub

    ''' <summary>
    ''' Cut acts only on a non-empty selection.
    ''' </summary>
    Private Sub cmCut_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmCut.Click
        If Not richTextBox1.SelectedText = "" Then
            richTextBox1.Cut()
        End If
    End Sub


    Private Sub cmCopy_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmCopy.Click
        If richTextBox1.SelectionLength > 0 Then
            richTextBox1.Copy()
        End If
    End Sub


    Private Sub cmPaste_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmPaste.Click
        If System.Windows.Forms.Clipboard.ContainsData(DataFormats.Text) Then
            ' Moves the caret to the end of the selection before pasting, so the selected text is
            ' kept and the clipboard text goes after it: with "abcdef" and "cd" selected (start 2,
            ' length 2), the caret moves to 4 and the paste lands between "cd" and "ef".
            richTextBox1.SelectionStart = richTextBox1.SelectionStart + richTextBox1.SelectionLength
            richTextBox1.Paste()
        End If
    End Sub


    Private Sub cmDelete_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmDelete.Click
        If Not richTextBox1.SelectedText = "" Then
            richTextBox1.SelectedText = ""
        End If
    End Sub

    Private Sub cmSelect_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmSelect.Click
        richTextBox1.SelectAll()
    End Sub
    ''' <summary>
    ''' Right button only; the menu is rebuilt first and then shown at the click point, which is
    ''' already in editor coordinates.
    ''' </summary>
    Private Sub richTextBox1_MouseUp(ByVal Sender As Object, ByVal e As MouseEventArgs) Handles richTextBox1.MouseUp
        If e.Button = MouseButtons.Right Then
            ContextHandler(richTextBox1, e)

            contextMenuStrip1.Show(richTextBox1, New Point(e.X, e.Y))
        End If
    End Sub

#End Region

#Region "RichTextBox Event Handing "

    ''' <summary>
    ''' Any change, including the OCR text being set and Undo itself, marks the text unsaved and
    ''' refreshes Undo and Redo from the editor's own state.
    ''' </summary>
    Private Sub richTextBox1_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles richTextBox1.TextChanged
        saveFlag = False
        If richTextBox1.CanUndo Then
            Undoedit.Enabled = True
        Else
            Undoedit.Enabled = False
        End If
        If richTextBox1.CanRedo Then
            Redoedit.Enabled = True
        Else
            Redoedit.Enabled = False
        End If

    End Sub
    ''' <summary>
    ''' Copy, Cut and Delete are enabled on every selection change, even an empty one; their click
    ''' handlers check the selection before acting.
    ''' </summary>
    Private Sub richTextBox1_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles richTextBox1.SelectionChanged
        Copyedit.Enabled = True
        Cutedit.Enabled = True
        Deleteedit.Enabled = True
        Findedit.Enabled = True
        If richTextBox1.CanUndo Then
            Undoedit.Enabled = True
        Else
            Undoedit.Enabled = False
        End If
        If richTextBox1.CanRedo Then
            Redoedit.Enabled = True
        Else
            Redoedit.Enabled = False
        End If

    End Sub

    ''' <summary>
    ''' Undo followed by ClearUndo empties the undo buffer, so only the most recent edit can be
    ''' undone before new edits refill it.
    ''' </summary>
    Private Sub Undoedit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Undoedit.Click

        Try
            If richTextBox1.CanUndo Then
                richTextBox1.Undo()
                richTextBox1.ClearUndo()
            End If
        Catch myexception As Exception
            MsgBox(" There is Nothing to Undo")
        End Try

    End Sub

    ''' <summary>
    ''' Redo is tried only when the editor reports one; the message shows for any exception.
    ''' </summary>
    Private Sub Redoedit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Redoedit.Click
        Try
            If richTextBox1.CanRedo Then
                richTextBox1.Redo()
            End If
        Catch myexception As Exception
            MsgBox(" There is Nothing to Redo")
        End Try
    End Sub

    Private Sub Cutedit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cutedit.Click

        If Not richTextBox1.SelectedText = "" Then
            richTextBox1.Cut()
        End If
    End Sub

    Private Sub Copyedit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Copyedit.Click
        If richTextBox1.SelectionLength > 0 Then
            richTextBox1.Copy()
        End If
    End Sub

    Private Sub Pasteedit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Pasteedit.Click
        If System.Windows.Forms.Clipboard.ContainsData(DataFormats.Text) Then
            richTextBox1.SelectionStart = richTextBox1.SelectionStart + richTextBox1.SelectionLength
            richTextBox1.Paste()
        End If
    End Sub

    Private Sub Deletedit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Deleteedit.Click
        If Not richTextBox1.SelectedText = "" Then
            richTextBox1.SelectedText = ""
        End If
    End Sub
#End Region

#Region "Find Form Event"
    ''' <summary>
    ''' Opens the find window once, guarded by findOpen, and keeps it above other windows while it
    ''' stays modeless. Focus goes back to the editor afterwards so typing and searching act on it.
    ''' </summary>
    Private Sub Findedit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Findedit.Click
        Try
            If findOpen = False Then
                Dim findDialog As New FindForm
                findDialog.Show()
                findDialog.MaximumSize = New Size(260, 140)
                findOpen = True
                findDialog.TopMost = True
                findDialog.Invalidate()
            End If
        Catch myexception As Exception
        Finally
            richTextBox1.Focus()
        End Try
    End Sub

#End Region


#Region "text box event "
    ''' <summary>
    ''' The search box and options the three find handlers read; they must be assigned before any
    ''' find button is clicked.
    ''' </summary>
    Public WithEvents textBox1 As TextBox
    Public matchCaseBox As CheckBox
    Public wholeWordBox As CheckBox

    ''' <summary>
    ''' WithEvents, so the Click and TextChanged handlers below attach to whatever controls are
    ''' assigned.
    ''' </summary>
    Public WithEvents nextButton As Button
    Public WithEvents findButton As Button
    Public WithEvents previousButton As Button

    ''' <summary>
    ''' The three find buttons are enabled only while the search box holds text. The Exit Sub still
    ''' runs the Finally, which collapses any selection in the search box.
    ''' </summary>
    Public Sub textBox1_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles textBox1.TextChanged

        Try
            If textBox1.Text <> "" Then
                findButton.Enabled = True
                nextButton.Enabled = True
                previousButton.Enabled = True
            ElseIf textBox1.Text = "" Then
                findButton.Enabled = False
                nextButton.Enabled = False
                previousButton.Enabled = False
            End If
            Exit Sub
        Catch ex As Exception

        Finally
            textBox1.SelectionLength = 0
        End Try

    End Sub

    ''' <summary>
    ''' Selects the match whose index richTextBox1.Find returned, as Windows does itself and Mono
    ''' does not. -1, no match, leaves the selection empty.
    ''' </summary>
    Private Sub selectFound(ByVal index As Integer)
        ' Find returns the start index and the length comes from the search text, so a match of
        ' "page" at 12 selects characters 12 to 15.
        If index <> -1 Then richTextBox1.Select(index, textBox1.Text.Length)
    End Sub

    Public Sub findButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles findButton.Click
        ' Searches the whole text from its start and selects the first match; the four branches
        ' map the two check boxes to RichTextBoxFinds flags. The selection is collapsed first, so
        ' a SelectionLength of 0 afterwards means nothing matched.
        Try
            richTextBox1.SelectionLength = 0
            richTextBox1.Focus()

            ' Search and Select the first occurrence of text entered in textbox1
            If Not textBox1.Text Is Nothing Then
                If matchCaseBox.Checked = True And wholeWordBox.Checked = False Then
                    selectFound(richTextBox1.Find(textBox1.Text, RichTextBoxFinds.MatchCase))
                    ' Select with no arguments is Control.Select: it focuses the editor and leaves
                    ' the text selection as it is.
                    richTextBox1.Select()
                    If richTextBox1.SelectionLength = 0 Then
                        MsgBox(textBox1.Text & " not found")
                    End If
                ElseIf matchCaseBox.Checked = False And wholeWordBox.Checked = True Then
                    selectFound(richTextBox1.Find(textBox1.Text, RichTextBoxFinds.WholeWord))
                    richTextBox1.Select()
                    If richTextBox1.SelectionLength = 0 Then
                        MsgBox(textBox1.Text & " not found")
                    End If
                ElseIf matchCaseBox.Checked = True And wholeWordBox.Checked = True Then
                    selectFound(richTextBox1.Find(textBox1.Text, RichTextBoxFinds.MatchCase Or RichTextBoxFinds.WholeWord))
                    richTextBox1.Select()
                    If richTextBox1.SelectionLength = 0 Then
                        MsgBox(textBox1.Text & " not found")
                    End If
                Else
                    selectFound(richTextBox1.Find(textBox1.Text))
                    richTextBox1.Select()
                    If richTextBox1.SelectionLength = 0 Then
                        MsgBox(textBox1.Text & " not found")
                    End If
                End If
            ElseIf textBox1.Text Is Nothing Then

            End If

            Exit Sub
        Catch ex As Exception
            MsgBox("Exception Occur")
        Finally
            richTextBox1.Focus()

        End Try
    End Sub
    Public Sub previousButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles previousButton.Click
        Dim selectStart As Integer
        Try
            ' With a match at 10, the reverse search below covers characters 0 to 10, so a match
            ' that ends right where this one starts is still found.
            selectStart = richTextBox1.SelectionStart ' Saves the start location for the search
            richTextBox1.SelectionLength = 0 ' Clears any text highlighted
            richTextBox1.Focus()

            'Searches for the text entered in the textbox1 
            If Not textBox1.Text Is Nothing Then
                ' Reverse over 0 to selectStart yields the match nearest before the current one,
                ' so each click steps back one match; nothing wraps to the end of the text, and
                ' before the first match the not-found message shows.
                If matchCaseBox.Checked = True And wholeWordBox.Checked = False Then
                    selectFound(richTextBox1.Find(textBox1.Text, 0, selectStart, RichTextBoxFinds.MatchCase Or RichTextBoxFinds.Reverse))
                    richTextBox1.Select()
                    If richTextBox1.SelectionLength = 0 Then
                        MsgBox(textBox1.Text & " not found")
                    End If
                ElseIf matchCaseBox.Checked = False And wholeWordBox.Checked = True Then
                    selectFound(richTextBox1.Find(textBox1.Text, 0, selectStart, RichTextBoxFinds.WholeWord Or RichTextBoxFinds.Reverse))
                    richTextBox1.Select()
                    If richTextBox1.SelectionLength = 0 Then
                        MsgBox(textBox1.Text & " not found")
                    End If
                ElseIf matchCaseBox.Checked = True And wholeWordBox.Checked = True Then
                    selectFound(richTextBox1.Find(textBox1.Text, 0, selectStart, RichTextBoxFinds.MatchCase Or RichTextBoxFinds.WholeWord Or RichTextBoxFinds.Reverse))
                    richTextBox1.Select()
                    If richTextBox1.SelectionLength = 0 Then
                        MsgBox(textBox1.Text & " not found")
                    End If
                Else
                    selectFound(richTextBox1.Find(textBox1.Text, 0, selectStart, RichTextBoxFinds.Reverse))
                    richTextBox1.Select()
                    If richTextBox1.SelectionLength = 0 Then
                        MsgBox(textBox1.Text & " not found")
                    End If
                End If
            ElseIf textBox1.Text Is Nothing Then

            End If


        Catch ex As Exception
            MsgBox("Exception Occur")
            richTextBox1.Focus()
        End Try
    End Sub


    Public Sub nextButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles nextButton.Click
        Dim selectStart As Integer
        Try
            ' The search starts just past the current selection, so a match at 10 of length 4
            ' makes the next search begin at 14. Find with only a start searches to the end of the
            ' text without wrapping, so after the last match the not-found message shows.
            selectStart = richTextBox1.SelectionStart + richTextBox1.SelectionLength ' Saves the start location for the search
            richTextBox1.SelectionLength = 0 ' Clears any text highlighted
            richTextBox1.Focus()
            'Searches for the text entered in the textbox1
            If Not textBox1.Text Is Nothing Then
                If matchCaseBox.Checked = True And wholeWordBox.Checked = False Then
                    selectFound(richTextBox1.Find(textBox1.Text, selectStart, RichTextBoxFinds.MatchCase))
                    richTextBox1.Select()
                    If richTextBox1.SelectionLength = 0 Then
                        MsgBox(textBox1.Text & " not found")
                    End If
                ElseIf matchCaseBox.Checked = False And wholeWordBox.Checked = True Then
                    selectFound(richTextBox1.Find(textBox1.Text, selectStart, RichTextBoxFinds.WholeWord))
                    richTextBox1.Select()
                    If richTextBox1.SelectionLength = 0 Then
                        MsgBox(textBox1.Text & " not found")
                    End If
                ElseIf matchCaseBox.Checked = True And wholeWordBox.Checked = True Then
                    selectFound(richTextBox1.Find(textBox1.Text, selectStart, RichTextBoxFinds.MatchCase Or RichTextBoxFinds.WholeWord))
                    richTextBox1.Select()
                    If richTextBox1.SelectionLength = 0 Then
                        MsgBox(textBox1.Text & " not found")
                    End If
                Else
                    selectFound(richTextBox1.Find(textBox1.Text, selectStart, RichTextBoxFinds.None))
                    richTextBox1.Select()
                    If richTextBox1.SelectionLength = 0 Then
                        MsgBox(textBox1.Text & " not found")
                    End If
                End If
            ElseIf textBox1.Text Is Nothing Then

            End If

            Exit Sub
        Catch ex As Exception
            MsgBox("Exception Occur")
        Finally
            richTextBox1.Focus()
        End Try

    End Sub

    Private Sub Quit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Quit.Click
        Try
            ' Closing the MDI parent first raises FormClosing on each child, so
            ' textForm_FormClosing can prompt and set meClosing before Me_FormClosing decides.
            Me.Close()
        Catch myexception As Exception
        End Try
    End Sub

#End Region

#Region "Folder Selection"

    Private Sub folderToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles folderToolStripMenuItem.Click
        ' On OK the folder is recorded, and while no image is loaded the open dialog is pointed
        ' there and Open is triggered at once through PerformClick.
        Dim dr As DialogResult = Me.folderBrowserDialog1.ShowDialog()
        If dr = Windows.Forms.DialogResult.OK Then
            folderName = Me.folderBrowserDialog1.SelectedPath
            If Not fileOpened Then
                openFileDialog1.InitialDirectory = folderName
                openFileDialog1.FileName = Nothing
                openToolStripMenuItem.PerformClick()
            End If
        End If

    End Sub
#End Region
#Region "Demo Form Load and Form closing work"
    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' Load runs before the window is first shown, so the modal TrialForm appears before the
        ' main window; an exception from it is reported and loading continues.
        Try
            Dim trilform As New TrialForm()
            trilform.ShowDialog()

        Catch myexception As Exception
            MsgBox(myexception.ToString)
        End Try
    End Sub

    Private Sub textForm_FormClosing(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles textForm.FormClosing
        ' Asks about unsaved text when the text window closes. Yes saves but always cancels this
        ' close, so the window stays and a second close finds saveFlag True and takes the Else
        ' branch; meClosing is set only when the save completed. No discards: the window closes,
        ' the text commands turn off and meClosing lets the main window close too. Cancel keeps
        ' the window open.
        If saveFlag = False Then
            Dim answer As MsgBoxResult

            answer = MsgBox("Do you want to save the Text File?", MsgBoxStyle.YesNoCancel, "Save Text File")

            Select Case answer
                Case MsgBoxResult.Yes
                    fileSave()
                    e.Cancel = True
                    If saveFlag = True Then
                        meClosing = True
                    End If
                Case MsgBoxResult.No
                    e.Cancel = False
                    Cutedit.Enabled = False
                    Pasteedit.Enabled = False
                    Copyedit.Enabled = False
                    Undoedit.Enabled = False
                    Redoedit.Enabled = False
                    Findedit.Enabled = False
                    Deleteedit.Enabled = False
                    stripButtonSave.Enabled = False
                    Save.Enabled = False
                    Print.Enabled = False
                    Nametextwindow.Text = Nothing
                    Nametextwindow.Visible = False
                    textFormOpen = False
                    meClosing = True

                Case MsgBoxResult.Cancel
                    e.Cancel = True
                    meClosing = False
            End Select

        Else
            ' Saved text closes without a prompt; meClosing goes back to False because saveFlag,
            ' now True, already lets the main window close.
            e.Cancel = False
            Cutedit.Enabled = False
            Pasteedit.Enabled = False
            Copyedit.Enabled = False
            Undoedit.Enabled = False
            Redoedit.Enabled = False
            Findedit.Enabled = False
            Deleteedit.Enabled = False
            stripButtonSave.Enabled = False
            Save.Enabled = False
            Print.Enabled = False
            Nametextwindow.Text = Nothing
            Nametextwindow.Visible = False
            textFormOpen = False
            meClosing = False
        End If

    End Sub

    Private Sub Me_FormClosing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.FormClosing
        ' The main window closes only when the text is saved, or when textForm_FormClosing has set
        ' meClosing. saveFlag starts True, so with no OCR text the window closes freely.
        If saveFlag = False And meClosing = False Then
            ' Quitting with unsaved text and answering No: the child handler sets meClosing True,
            ' so this test fails and the close goes ahead. Answering Cancel leaves both saveFlag
            ' and meClosing False, so the main window stays open too.
            e.Cancel = True
        Else
            e.Cancel = False
        End If
    End Sub


#End Region

End Class
