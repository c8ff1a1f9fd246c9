Imports System.Drawing.Imaging
Imports System.Drawing.Drawing2D
Public Class frmAddText
    Public SVGStr As String = ""
    Public Cancel As Boolean = True

    Dim CurrFont As Font  'To track the current font
    'Load the current text

    Private Sub frmAddText_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        CurrFont = Panel2.Font
        With CurrFont
            lblCurrentFont.Text = .Name & ", " & .Size.ToString & ", " & .Style.ToString
        End With
        ' Setting the index raises SelectedIndexChanged, which draws the first preview.
        cmBTraceType.SelectedIndex = 0   'Set center line
    End Sub
    'Make the text
    Private Sub RTB_TextChanged(sender As Object, e As EventArgs) Handles RTB.TextChanged
        MakeText(RTB.Text)

    End Sub


    'Function to convert the Text string into the shape.

    Private Sub MakeText(Text As String)
        Dim bmp As Bitmap = New Bitmap(300, 100)
        Dim g As Graphics = Graphics.FromImage(bmp)
        g.Clear(Color.White)
        Dim path As New GraphicsPath()

        g.TextRenderingHint = System.Drawing.Text.TextRenderingHint.AntiAlias
        g.SmoothingMode = SmoothingMode.AntiAlias

        ' The outline uses RTB's font, with its point size taken as pixels. It starts at the
        ' top-left of a fixed 300 by 100 bitmap, so long text or large sizes are cut off at the
        ' edges.
        path.AddString(RTB.Text, RTB.Font.FontFamily, RTB.Font.Style, RTB.Font.Size, New Point(0, 0), StringFormat.GenericTypographic)

        'Fill the path of the string
        g.FillPath(Brushes.White, path)
        'draw the Edge of the string In black
        Dim Pen As New Pen(Color.Black, 1.0F)
        ' Filling white on white leaves only this black edge, so the tracer gets letter outlines
        ' rather than solid shapes.
        g.DrawPath(Pen, path)
        path.Dispose()
        Pen.Dispose()
        g.Dispose()

        'Convert the bitmap to a B&W bitmap 
        ' Format1bppIndexed holds one bit per pixel, so the anti-aliased grey edges end up pure
        ' black or white.
        Dim BWBMP As Bitmap = bmp.Clone(New Rectangle(0, 0, bmp.Width, bmp.Height), PixelFormat.Format1bppIndexed)
        bmp.Dispose()

        ' The preview it replaces is released.
        If pbDisplay.Image IsNot Nothing Then pbDisplay.Image.Dispose()
        pbDisplay.Image = BWBMP

        'Trace bitmap and convert to SVG
        Dim CenterLine As Boolean = False
        ' Index 0 is "Center line" in the designer's item list, so reordering the items flips this
        ' test.
        If cmBTraceType.SelectedIndex = 0 Then CenterLine = True    'Should result in the inner and outer strokes of the letterforms being added.

        Dim MySVGTrace As New SVGTrace
        ' numLineThreshold feeds two arguments: once rounded by CInt (2.5 gives 2, 0.4 gives 0)
        ' and once as the exact Double.
        SVGStr = MySVGTrace.BitmapToSvgString(BWBMP, CenterLine, CInt(numCornerthreshold.Value), CInt(numLineThreshold.Value), CInt(numSmoothing.Value), CDbl(numLineReversion.Value), CDbl(numLineThreshold.Value), CInt(numCornerSurround.Value))

        WB.DocumentText = MakeHTMLString(SVGStr)

        Try
            Application.DoEvents()
        Catch
            MsgBox("Failed to import your text to vectorize. Please try another file.", MsgBoxStyle.Exclamation, "Cannot Vectorize")
        End Try

    End Sub

    Private Sub cmdImportText_Click(sender As Object, e As EventArgs) Handles cmdImportText.Click
        ' Cancel stays True for every other way of closing the form, and SVGStr keeps the last
        ' trace either way.
        Cancel = False
        Me.Close()
    End Sub
    'Create an HTML file to pass the data to edit.
    Private Function MakeHTMLString(SVGData As String) As String
        ' IE=9 takes the WebBrowser control out of its older default mode so the inline SVG is
        ' rendered.
        Return "<!DOCTYPE html><html><head><meta http-equiv=""X-UA-Compatible"" content=""IE=9""/></head><body>" & "<div Class=""container"" style=""width:100%; height: 100%;"">" & SVGData & "</div></body></html>"
    End Function
    'Allow the user to set the current font
    Private Sub cmdChooseFont_Click(sender As Object, e As EventArgs) Handles cmdChooseFont.Click
        Dim dlg As New FontDialog()
        dlg.Font = CurrFont
        If dlg.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
            CurrFont = dlg.Font
            With CurrFont
                lblCurrentFont.Text = .Name & ", " & .Size.ToString & ", " & .Style.ToString
            End With
            RTB.Font = dlg.Font
        End If
    End Sub

    Private Sub cmdCancel_Click(sender As Object, e As EventArgs) Handles cmdCancel.Click
        Me.Close()

    End Sub

    Private Sub numCornerthreshold_ValueChanged(sender As Object, e As EventArgs) Handles numCornerthreshold.ValueChanged, numCornerSurround.ValueChanged, numLineThreshold.ValueChanged, numLineReversion.ValueChanged, numSmoothing.ValueChanged
        MakeText(RTB.Text)

    End Sub


    Private Sub cmBTraceType_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmBTraceType.SelectedIndexChanged
        MakeText(RTB.Text)
    End Sub
End Class
