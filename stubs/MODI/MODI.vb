' Stand-in for Microsoft Office Document Imaging (MODI), a COM library that cannot be had here.
' It holds only the members that jpgText calls. Create reads the page itself with System.Drawing;
' OCR hands recognition to Debian's tesseract. tesseract names no fonts, so Layout.NumFonts is 1
' when text was read and 0 when none was.
Namespace MODI

    Public Enum MiLANGUAGES
        miLANG_SYSDEFAULT
        miLANG_ENGLISH
        miLANG_SPANISH
        miLANG_FRENCH
    End Enum

    Public Class Document
        Public ReadOnly Images As New Images

        ''' <summary>
        ''' Reads the first page of the file; throws for a file that is no image.
        ''' </summary>
        Public Sub Create(ByVal fileName As String)
            Images.Clear()
            Images.Add(New Image(fileName))
        End Sub

        Public Sub Close(ByVal saveChanges As Boolean)
            Images.Clear()
        End Sub
    End Class

    Public Class Images
        Inherits System.Collections.Generic.List(Of Image)
    End Class

    Public Class Image
        Public ReadOnly FileName As String
        Public ReadOnly XDPI, YDPI, PixelWidth, PixelHeight As Integer
        Public Layout As Layout

        Friend Sub New(ByVal fileName As String)
            Using page As New System.Drawing.Bitmap(fileName)
                Me.FileName = fileName
                XDPI = CInt(page.HorizontalResolution)
                YDPI = CInt(page.VerticalResolution)
                PixelWidth = page.Width
                PixelHeight = page.Height
            End Using
        End Sub

        Public Sub OCR(ByVal langId As MiLANGUAGES, ByVal orientImage As Boolean, ByVal straightenImage As Boolean)
            Layout = New Layout(Tesseract("""" & FileName & """ stdout -l " & TesseractLanguage(langId)))
        End Sub

        Private Shared Function TesseractLanguage(ByVal langId As MiLANGUAGES) As String
            Select Case langId
                Case MiLANGUAGES.miLANG_SPANISH
                    Return "spa"
                Case MiLANGUAGES.miLANG_FRENCH
                    Return "fra"
                Case MiLANGUAGES.miLANG_SYSDEFAULT
                    Dim culture As String = System.Globalization.CultureInfo.CurrentCulture.ThreeLetterISOLanguageName
                    If Array.IndexOf(Tesseract("--list-langs").Split(New Char() {ChrW(10)}), culture) > 0 Then Return culture
            End Select
            Return "eng"
        End Function

        ''' <summary>
        ''' Runs tesseract and returns what it printed; throws when tesseract fails.
        ''' </summary>
        Private Shared Function Tesseract(ByVal arguments As String) As String
            Dim info As New System.Diagnostics.ProcessStartInfo("tesseract", arguments)
            info.UseShellExecute = False
            info.RedirectStandardOutput = True
            info.RedirectStandardError = True
            Using run As System.Diagnostics.Process = System.Diagnostics.Process.Start(info)
                Dim errors = run.StandardError.ReadToEndAsync()
                Dim output As String = run.StandardOutput.ReadToEnd()
                run.WaitForExit()
                If run.ExitCode <> 0 Then Throw New InvalidOperationException(errors.Result)
                Return output.Replace(ChrW(13), "")
            End Using
        End Function
    End Class

    Public Class Layout
        Public ReadOnly Text As String
        Public ReadOnly NumFonts As Integer

        Friend Sub New(ByVal text As String)
            Me.Text = text.Trim()
            NumFonts = If(Me.Text = "", 0, 1)
        End Sub
    End Class
End Namespace
