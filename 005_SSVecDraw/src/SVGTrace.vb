''' <summary>
''' Converts a bitmap to SVG text by saving it as a BMP file in the startup folder, building a
''' command line of tracing options and running tracer.exe from that folder. The tracer's standard
''' output is returned as the SVG, and any exception is shown in a message box and yields an empty
''' string.
''' </summary>
Public Class SVGTrace
    Public Function BitmapToSvgString(bmp As Bitmap, Centerline As Boolean, CornerThreshold As Integer, lt As Integer,
                                      FilterIterations As Integer, LineReversion As Double, LineThreshold As Double,
                                      CornerSurround As Integer) As String
        Try
            ' Each call overwrites this one file, which the tracer then reads by path.
            bmp.Save(Application.StartupPath & "\tmpbmp.bmp", Drawing.Imaging.ImageFormat.Bmp)
            Dim args As String = "-output-fo svg -background-color FFFFFF"
            If Centerline Then
                args &= " -centerline"
            End If
            args &= " -corner-t " & CornerThreshold.ToString()
            args &= " -filter-iterations " & FilterIterations
            ' Invariant culture keeps the decimal point a period, so 0.5 stays "0.5" rather than
            ' "0,5" on comma locales.
            args &= " -line-reversion " & LineReversion.ToString(Globalization.CultureInfo.InvariantCulture)
            args &= " -line-threshold " & LineThreshold.ToString(Globalization.CultureInfo.InvariantCulture)
            args &= " -corner-surround " & CornerSurround.ToString
            ' The path is quoted so spaces in the startup folder don't split it into separate
            ' arguments.
            args &= " """ & Application.StartupPath & "\tmpbmp.bmp"""
            Return ExecuteAutotrace(args)
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
        Return ""
    End Function
    Public Function ExecuteAutotrace(ByVal args As String) As String

        Dim psi As New ProcessStartInfo()
        psi.FileName = Application.StartupPath & "\tracer.exe"
        psi.Arguments = args
        'process will output to standard output
        psi.RedirectStandardOutput = True

        psi.UseShellExecute = False 'required to redirect I/O
        psi.CreateNoWindow = True 'don't display a window

        'run the process
        Using p As New Process()
            p.StartInfo = psi
            p.Start()
            'retreive output into a string
            Dim Output As String = p.StandardOutput.ReadToEnd()
            p.WaitForExit()
            Return Output
        End Using

    End Function
End Class
