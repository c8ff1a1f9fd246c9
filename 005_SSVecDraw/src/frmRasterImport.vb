''' <summary>
''' Turns a raster image file into SVG, shows a preview in a browser control, and lets the user keep
''' or discard the result. Loading the form selects the first trace type and traces at once. Each
''' update reads the file named by Filename, reduces it to one bit per pixel, traces it with the
''' numeric settings, stores the markup in SVGStr and shows it. After the form closes, the caller
''' reads Cancel and SVGStr; Cancel stays True unless Import is pressed.
''' </summary>
Public Class frmRasterImport
    ''' <summary>
    ''' Must be set before the form loads, because Load starts a trace straight away.
    ''' </summary>
    Public Filename As String = ""
    Public SVGStr As String = ""
    ''' <summary>
    ''' Starts True, so closing the form any way other than Import counts as cancelled.
    ''' </summary>
    Public Cancel As Boolean = True
    Private Sub cmdUpdate_Click(sender As Object, e As EventArgs) Handles cmdUpdate.Click
        Dim centerLine As Boolean = True
        ' Only index 1 (Outline) turns centerLine off; index 0 (Center line) keeps it on.
        If cmBTraceType.SelectedIndex = 1 Then
            centerLine = False
        End If
        lblStatus.Text = "Vectorizing your image, please wait..."
        Me.Refresh()
        ' An image that cannot be read or converted is reported below as well.
        Try
            Dim bmOrig As Bitmap
            bmOrig = New Bitmap(Filename)
            ' Cloning to Format1bppIndexed reduces the image to black and white pixels before
            ' tracing.
            Dim bmTmp As Bitmap = bmOrig.Clone(New Rectangle(0, 0, bmOrig.Width, bmOrig.Height), Imaging.PixelFormat.Format1bppIndexed)
            ' Releases the file, which the bitmap read from it holds open.
            bmOrig.Dispose()
            Dim Tracer As New SVGTrace()
            ' The arguments are positional, so their order must match the tracer's parameter list.
            SVGStr = Tracer.BitmapToSvgString(bmTmp, centerLine, CInt(numCornerthreshold.Value), CInt(numLineThreshold.Value), CInt(numSmoothing.Value), CDbl(numLineReversion.Value), CDbl(numLineThreshold.Value), CInt(numCornerSurround.Value))
            bmTmp.Dispose()
            lblStatus.Text = "Showing preview..."
            Me.Refresh()
            ' The SVG is placed inline in the page that MakeHTMLString builds.
            WB.DocumentText = MakeHTMLString(SVGStr)
            lblStatus.Text = "Done!"
            System.IO.File.WriteAllText(Application.StartupPath & "\tmpsvg.dat", SVGStr)
            Application.DoEvents()
        Catch ex As Exception
            MsgBox("Failed to import your Image to vectorize. Please try another file.", MsgBoxStyle.Exclamation, "Cannot Vectorize")
        End Try
    End Sub

    ''' <summary>
    ''' Wraps the SVG data in an HTML page for the preview.
    ''' </summary>
    Private Function MakeHTMLString(ByVal SVGData As String) As String
        ' The meta tag asks the browser control for IE9 document mode, which can render inline
        ' SVG.
        Return "<!DOCTYPE html><html><head><meta http-equiv=""X-UA-Compatible"" content=""IE=9""/></head><body><div Class=""container"" style=""width:100%; height: 100%;"">" & SVGData & "</div></body></html>"
    End Function

    Private Sub cmdCancel_Click(sender As Object, e As EventArgs) Handles cmdCancel.Click
        Me.Close()
    End Sub

    Private Sub cmdImport_Click(sender As Object, e As EventArgs) Handles cmdImport.Click
        Cancel = False
        Me.Close()
    End Sub

    Private Sub frmRasterImport_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        cmBTraceType.SelectedIndex = 0
        ' Passing Nothing works because cmdUpdate_Click reads neither argument, and this gives the
        ' first preview.
        cmdUpdate_Click(Nothing, Nothing)
    End Sub

    Public Enum Exec
        OLECMDID_OPTICAL_ZOOM = 63
    End Enum

    Private Enum execOpt

        OLECMDEXECOPT_DODEFAULT = 0

        OLECMDEXECOPT_PROMPTUSER = 1

        OLECMDEXECOPT_DONTPROMPTUSER = 2

        OLECMDEXECOPT_SHOWHELP = 3

    End Enum
    ''' <summary>
    ''' Holds the current zoom percentage, which starts at 100 and changes in steps of 20.
    ''' </summary>
    Private InitialZoom As Integer = 100
    Public Sub PerformZoom(ByVal Value As Integer)
        Try
            ' ExecWB is late-bound on the browser's ActiveX object, and Value is the zoom
            ' percentage; any failure shows its message instead of ending the program.
            WB.ActiveXInstance.ExecWB(Exec.OLECMDID_OPTICAL_ZOOM, execOpt.OLECMDEXECOPT_PROMPTUSER, Value, System.IntPtr.Zero)
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub
    Private Sub cmdZoomIn_Click(sender As Object, e As EventArgs) Handles cmdZoomIn.Click
        ' For example, 100 becomes 120 after one click; there is no upper limit.
        InitialZoom += 20
        PerformZoom(InitialZoom)
    End Sub

    Private Sub cmdZoomOut_Click(sender As Object, e As EventArgs) Handles cmdZoomOut.Click
        ' 20% is the smallest step.
        If InitialZoom > 20 Then InitialZoom -= 20
        ' Starting from 40, one click gives 20, and further clicks resend 20 unchanged.
        PerformZoom(InitialZoom)
    End Sub
End Class
