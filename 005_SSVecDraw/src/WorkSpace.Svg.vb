Imports System.Globalization
Imports System.Text

Partial Class WorkSpace

    ''' <summary>
    ''' Writes every shape, the oldest first, as an SVG path in mm on a drawing the size of the
    ''' stock. The flag is taken as the form passes it; every save writes the whole drawing.
    ''' </summary>
    Public Sub SaveFile(path As String, flag As Boolean)
        Dim sb As New StringBuilder()
        sb.AppendLine("<?xml version=""1.0"" encoding=""utf-8""?>")
        sb.AppendLine("<svg xmlns=""http://www.w3.org/2000/svg"" width=""" & StockSize.Width & "mm"" height=""" & StockSize.Height & "mm"" viewBox=""0 0 " & StockSize.Width & " " & StockSize.Height & """>")
        For Each shape As DrawObject In GetAllShapes()
            Dim d As New StringBuilder()
            For Each c As PathCommands In shape.PathCommands
                Select Case c.Pc
                    Case "C"c
                        d.Append("C " & SvgNum(c.b1.X) & " " & SvgNum(c.b1.Y) & " " & SvgNum(c.b2.X) & " " & SvgNum(c.b2.Y) & " ")
                    Case "Z"c
                        d.Append("Z ")
                        Continue For
                    Case Else
                        d.Append(c.Pc & " ")
                End Select
                d.Append(SvgNum(c.P.X) & " " & SvgNum(c.P.Y) & " ")
            Next
            If d.Length > 0 Then sb.AppendLine("  <path d=""" & d.ToString().TrimEnd() & """ fill=""none"" stroke=""black"" stroke-width=""0.2""/>")
        Next
        sb.AppendLine("</svg>")
        IO.File.WriteAllText(path, sb.ToString())
    End Sub

    ''' <summary>
    ''' Adds the outlines of an SVG file as paths at their size in mm, selected. A file that cannot
    ''' be read throws, for the caller to report.
    ''' </summary>
    Public Sub OpenFile(path As String)
        Dim svg As New SvgReader(path)
        For Each cmds As List(Of PathCommands) In svg.Outlines
            For Each c As PathCommands In cmds
                c.P = New PointF(c.P.X * svg.MmPerUnit, c.P.Y * svg.MmPerUnit)
                c.b1 = New PointF(c.b1.X * svg.MmPerUnit, c.b1.Y * svg.MmPerUnit)
                c.b2 = New PointF(c.b2.X * svg.MmPerUnit, c.b2.Y * svg.MmPerUnit)
            Next
        Next
        AddPaths(svg.Outlines)
    End Sub

    Private Shared Function SvgNum(v As Single) As String
        Return Math.Round(v, 4).ToString("0.####", CultureInfo.InvariantCulture)
    End Function

End Class
