Imports System.Globalization
Imports System.Text

Namespace SSCSTG.genGcode

    ''' <summary>
    ''' Turns the outlines of an SVG file into G-code: for each figure a rapid move to its start, the
    ''' spindle-on code with the speed as S on its own line, feed moves along it (curves as short
    ''' straight steps) and the spindle-off code on its own line. Y counts up from the drawing's
    ''' bottom edge.
    ''' </summary>
    Public Class GCodeFromSVG
        ''' <summary>True gives mm; False leaves the file's user units.</summary>
        Public svgConvertToMM As Boolean
        Public GCodeXYFeed As Double
        ''' <summary>True scales the drawing so that its larger side is SvgMaxSize.</summary>
        Public SvgScaleApply As Boolean
        Public SvgMaxSize As Single
        Public gcodeSpindleON As String
        Public gcodeSpindleOFF As String
        Public gcodeSpindleSpeed As Single

        ' Curves are cut into steps of about this length, in the output's units.
        Private Const CurveStep As Double = 1

        Public Function convertFromFile(path As String) As String
            Dim svg As New SvgReader(path)
            ' A file without a size is measured by its outlines, from its origin.
            Dim w As Single = svg.Width, h As Single = svg.Height
            If w <= 0 OrElse h <= 0 Then
                For Each cmds As List(Of PathCommands) In svg.Outlines
                    For Each c As PathCommands In cmds
                        w = Math.Max(w, c.P.X)
                        h = Math.Max(h, c.P.Y)
                    Next
                Next
            End If
            Dim f As Double = If(svgConvertToMM, svg.MmPerUnit, 1)
            If SvgScaleApply AndAlso SvgMaxSize > 0 AndAlso Math.Max(w, h) > 0 Then f = SvgMaxSize / Math.Max(w, h)

            Dim sb As New StringBuilder()
            sb.Append(If(svgConvertToMM, "G21" & vbLf, "")).Append("G90" & vbLf)
            Dim cutting As Boolean = False
            Dim cur As PointF
            Dim feed As String = ""
            ' Writes one move in output units, the Y flipped against the drawing's height.
            Dim moveTo = Sub(code As String, p As PointF)
                             sb.Append(code & " X" & Num(p.X * f) & " Y" & Num((h - p.Y) * f))
                             sb.Append(If(code = "G1", feed, "") & vbLf)
                             If code = "G1" Then feed = ""
                             cur = p
                         End Sub
            For Each cmds As List(Of PathCommands) In svg.Outlines
                Dim start As PointF = cmds(0).P
                For Each c As PathCommands In cmds
                    If c.Pc = "M"c Then
                        If cutting Then sb.Append(gcodeSpindleOFF & vbLf)
                        cutting = False
                        moveTo("G0", c.P)
                        start = c.P
                        Continue For
                    End If
                    If Not cutting Then
                        sb.Append(gcodeSpindleON & " S" & Num(gcodeSpindleSpeed) & vbLf)
                        cutting = True
                        feed = " F" & Num(GCodeXYFeed)
                    End If
                    Select Case c.Pc
                        Case "L"c
                            moveTo("G1", c.P)
                        Case "C"c
                            Dim p0 As PointF = cur
                            Dim n As Integer = CInt(Math.Ceiling((Dist(p0, c.b1) + Dist(c.b1, c.b2) + Dist(c.b2, c.P)) * f / CurveStep))
                            n = Math.Max(2, Math.Min(200, n))
                            For i As Integer = 1 To n
                                Dim t As Double = i / n, u As Double = 1 - t
                                moveTo("G1", New PointF(
                                    CSng(u * u * u * p0.X + 3 * u * u * t * c.b1.X + 3 * u * t * t * c.b2.X + t * t * t * c.P.X),
                                    CSng(u * u * u * p0.Y + 3 * u * u * t * c.b1.Y + 3 * u * t * t * c.b2.Y + t * t * t * c.P.Y)))
                            Next
                        Case "Z"c
                            If cur <> start Then moveTo("G1", start)
                    End Select
                Next
                If cutting Then sb.Append(gcodeSpindleOFF & vbLf)
                cutting = False
            Next
            Return sb.ToString()
        End Function

        Private Shared Function Dist(a As PointF, b As PointF) As Double
            Return Math.Sqrt((a.X - b.X) ^ 2 + (a.Y - b.Y) ^ 2)
        End Function

        Private Shared Function Num(v As Double) As String
            Return Math.Round(v, 3).ToString("0.###", CultureInfo.InvariantCulture)
        End Function
    End Class

End Namespace
