<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Starts jpgText through its own My.Application on one thread of its own, runs a test's steps once
''' the main window is up, and answers each modal dialog as a user would: a button by its text, a
''' path typed into a file dialog, else the dialog's accept button. What each dialog said is kept.
''' </summary>
Public Module Driver
    Public Seen As New List(Of String)
    Private replies As New Queue(Of String)
    Private ReadOnly work As New System.Collections.Concurrent.BlockingCollection(Of Action)
    Private ui As System.Threading.Thread

    ''' <summary>Everything the modal dialogs of the last run said, one dialog a line.</summary>
    Public ReadOnly Property Said As String
        Get
            Return String.Join(vbLf, Seen)
        End Get
    End Property

    ''' <summary>
    ''' Starts the program, answers the trial dialog with the first reply, runs the steps in the main
    ''' window, then closes it (declining to save). Later replies answer the dialogs in turn.
    ''' </summary>
    Public Function Run(ByVal steps As Action(Of jpgText.Form1), ByVal ParamArray answers As String()) As jpgText.Form1
        If ui Is Nothing Then
            ui = New System.Threading.Thread(Sub()
                                                 For Each job In work.GetConsumingEnumerable()
                                                     job()
                                                 Next
                                             End Sub)
            ui.IsBackground = True
            ui.SetApartmentState(System.Threading.ApartmentState.STA)
            ui.Start()
        End If
        Dim main As jpgText.Form1 = Nothing
        Dim failure As Exception = Nothing
        Dim done As New System.Threading.ManualResetEventSlim
        work.Add(Sub()
                     Try
                         main = Start(steps, answers)
                     Catch ex As Exception
                         failure = ex
                     End Try
                     done.Set()
                 End Sub)
        If Not done.Wait(TimeSpan.FromMinutes(2)) Then Throw New TimeoutException(Said)
        If failure IsNot Nothing Then System.Runtime.ExceptionServices.ExceptionDispatchInfo.Capture(failure).Throw()
        Return main
    End Function

    Private Function Start(ByVal steps As Action(Of jpgText.Form1), ByVal answers As String()) As jpgText.Form1
        Seen.Clear()
        replies = New Queue(Of String)(answers)
        Dim failure As Exception = Nothing
        Dim app As New jpgText.My.MyApplication
        ' The steps start once the main window stands alone: the trial dialog has closed and
        ' Form1_Load has returned. A timer of their own, since Mono does not re-enter a busy timer.
        Dim starter As New Timer With {.Interval = 50}
        AddHandler starter.Tick, Sub()
                                     Dim main = jpgText.My.MyProject.Forms.m_Form1
                                     If main Is Nothing OrElse Not main.Visible OrElse Application.OpenForms.Cast(Of Form).Any(Function(f) f.Modal) Then Exit Sub
                                     starter.Stop()
                                     Try
                                         steps(main)
                                     Catch ex As Exception
                                         failure = ex
                                     End Try
                                     replies = New Queue(Of String)({"No"})
                                     main.Close()
                                 End Sub
        Using timer As New Timer With {.Interval = 50}
            AddHandler timer.Tick, AddressOf Answer
            timer.Start()
            starter.Start()
            app.Run(New String() {})
            starter.Dispose()
            For Each remaining In Application.OpenForms.Cast(Of Form).ToList()
                remaining.Dispose()
            Next
        End Using
        If failure IsNot Nothing Then System.Runtime.ExceptionServices.ExceptionDispatchInfo.Capture(failure).Throw()
        Return jpgText.My.MyProject.Forms.m_Form1
    End Function

    Private answering As Boolean

    ''' <summary>
    ''' Answers the topmost modal dialog with the next reply. The click comes from a timer of its
    ''' own, so that a dialog it opens in turn finds this timer free again.
    ''' </summary>
    Private Sub Answer(ByVal sender As Object, ByVal e As EventArgs)
        Dim dialog As Form = Nothing
        For Each open As Form In Application.OpenForms
            If open.Modal AndAlso open.Visible Then dialog = open
        Next
        If dialog Is Nothing OrElse answering Then Exit Sub
        answering = True
        Dim reply As String = If(replies.Count > 0, replies.Dequeue(), Nothing)
        Dim owner As Object = Field(dialog, "owner")
        Seen.Add(If(Field(dialog, "msgbox_text"), String.Join(" ", Texts(dialog))))
        Dim click As New Timer With {.Interval = 1}
        AddHandler click.Tick,
            Sub()
                click.Dispose()
                answering = False
                Try
                    If TypeOf owner Is FileDialog AndAlso reply IsNot Nothing AndAlso reply <> "Cancel" Then
                        CType(Field(owner, "fileNameComboBox"), ComboBox).Text = reply
                        CType(Field(owner, "openSaveButton"), Button).PerformClick()
                    ElseIf TypeOf owner Is FolderBrowserDialog AndAlso reply IsNot Nothing Then
                        CType(owner, FolderBrowserDialog).SelectedPath = reply
                        CType(Field(owner, "okButton"), Button).PerformClick()
                    ElseIf Buttons(dialog).Any(Function(b) b.Text = reply) Then
                        Buttons(dialog).First(Function(b) b.Text = reply).PerformClick()
                    ElseIf dialog.AcceptButton IsNot Nothing Then
                        dialog.AcceptButton.PerformClick()
                    Else
                        Buttons(dialog).First().PerformClick()
                    End If
                Catch ex As Exception
                    Seen.Add(ex.ToString)
                End Try
            End Sub
        click.Start()
    End Sub

    ''' <summary>A private field of Mono's dialog classes, or Nothing.</summary>
    Public Function Field(ByVal target As Object, ByVal name As String) As Object
        Dim type As Type = target.GetType()
        Do While type IsNot Nothing
            Dim found = type.GetField(name, Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic)
            If found IsNot Nothing Then Return found.GetValue(target)
            type = type.BaseType
        Loop
        Return Nothing
    End Function

    Private Function Texts(ByVal parent As Control) As IEnumerable(Of String)
        Return {parent.Text}.Concat(parent.Controls.Cast(Of Control).SelectMany(Function(c) Texts(c)))
    End Function

    Private Function Buttons(ByVal parent As Control) As IEnumerable(Of Button)
        Return parent.Controls.OfType(Of Button).Concat(parent.Controls.Cast(Of Control).SelectMany(Function(c) Buttons(c)))
    End Function

    ''' <summary>An item of the main window's menu bar, e.g. Item(main, "File", "Open").</summary>
    Public Function Item(ByVal main As Form, ByVal top As String, ByVal name As String) As ToolStripItem
        Dim menu = main.Controls.OfType(Of MenuStrip).Single().Items.Cast(Of ToolStripMenuItem).Single(Function(i) i.Text = "&" & top)
        Return menu.DropDownItems.Cast(Of ToolStripItem).Single(Function(i) i.Text = name)
    End Function

    ''' <summary>An item of the main window's tool strip, by its text.</summary>
    Public Function Tool(ByVal main As Form, ByVal name As String) As ToolStripItem
        Dim strip = main.Controls.OfType(Of ToolStrip).Single(Function(t) Not TypeOf t Is MenuStrip)
        Return strip.Items.Cast(Of ToolStripItem).Single(Function(i) i.Text = name)
    End Function

    ''' <summary>Opens a page, chooses English and converts it; the steps then go on.</summary>
    Public Sub Converted(ByVal main As jpgText.Form1)
        Item(main, "File", "Open").PerformClick()
        CType(Tool(main, "Select Language"), ToolStripComboBox).SelectedItem = "English"
        Item(main, "Tools", "Convert To Text").PerformClick()
    End Sub

    ''' <summary>Makes a scanned page with one line of text at the given resolution.</summary>
    Public Function Page(ByVal name As String, ByVal ppi As Integer, ByVal text As String) As String
        Dim file = IO.Path.Combine(IO.Path.GetTempPath(), name)
        Using scan As New Bitmap(1600, 300)
            scan.SetResolution(ppi, ppi)
            Using g = Graphics.FromImage(scan), font As New Font(FontFamily.GenericSansSerif, 60, GraphicsUnit.Pixel)
                g.Clear(Color.White)
                g.DrawString(text, font, Brushes.Black, 40, 100)
            End Using
            scan.Save(file, Imaging.ImageFormat.Jpeg)
        End Using
        ' libgdiplus writes no density: the JFIF header gets it in dots per inch, as a scanner's has.
        Dim bytes = IO.File.ReadAllBytes(file)
        bytes(13) = 1
        bytes(14) = ppi \ 256 : bytes(16) = ppi \ 256
        bytes(15) = ppi Mod 256 : bytes(17) = ppi Mod 256
        IO.File.WriteAllBytes(file, bytes)
        Return file
    End Function
End Module
