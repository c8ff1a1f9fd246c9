Imports System.Globalization
Imports System.Xml
Imports System.Drawing.Drawing2D
Imports System.Text.RegularExpressions

''' <summary>
''' Reads the outlines of an SVG file: one list of PathCommands for each path, rect, circle,
''' ellipse, line, polyline and polygon, with its own and its groups' transforms applied. Points
''' are in the file's user units with Y pointing down; MmPerUnit turns them into mm.
''' </summary>
Public Class SvgReader
    Public Outlines As New List(Of List(Of PathCommands))
    ''' <summary>The drawing's size in user units, 0 where the file gives none.</summary>
    Public Width As Single
    Public Height As Single
    Public MmPerUnit As Single = PxToMm

    ' A user unit without a viewBox is a CSS pixel, 1/96 inch.
    Private Const PxToMm As Single = 25.4F / 96.0F
    Private Shared ReadOnly Inv As CultureInfo = CultureInfo.InvariantCulture
    Private Shared ReadOnly NumberPattern As New Regex("[-+]?(\d+\.?\d*|\.\d+)([eE][-+]?\d+)?")
    Private Shared ReadOnly PathPattern As New Regex("[MmLlHhVvCcSsQqTtAaZz]|[-+]?(\d+\.?\d*|\.\d+)([eE][-+]?\d+)?")

    ' The outline being read, and the current point, the start of the current figure and the last
    ' cubic and quadratic control points (for the smooth curve commands S and T).
    Private _cmds As List(Of PathCommands)
    Private _cur, _start, _ctrl, _qctrl As PointF

    Public Sub New(ByVal path As String)
        ' The DOCTYPE that tracers write names an outside DTD: it is skipped, never fetched.
        Dim settings As New XmlReaderSettings With {.DtdProcessing = DtdProcessing.Ignore, .XmlResolver = Nothing}
        Dim doc As New XmlDocument
        Using rd As XmlReader = XmlReader.Create(New IO.StringReader(IO.File.ReadAllText(path)), settings)
            doc.Load(rd)
        End Using
        Dim root As XmlElement = doc.DocumentElement
        If root Is Nothing OrElse root.LocalName <> "svg" Then Throw New FormatException("The file holds no SVG drawing.")

        Dim wMm As Single = LengthToMm(root.GetAttribute("width"))
        Dim hMm As Single = LengthToMm(root.GetAttribute("height"))
        Dim m As New Matrix
        Dim vb() As Single = Numbers(root.GetAttribute("viewBox"))
        If vb.Length = 4 AndAlso vb(2) > 0 AndAlso vb(3) > 0 Then
            ' The viewBox maps its user units onto the width and height.
            Width = vb(2)
            Height = vb(3)
            If wMm > 0 Then
                MmPerUnit = wMm / vb(2)
            ElseIf hMm > 0 Then
                MmPerUnit = hMm / vb(3)
            End If
            m.Translate(-vb(0), -vb(1))
        Else
            If wMm > 0 Then Width = wMm / PxToMm
            If hMm > 0 Then Height = hMm / PxToMm
        End If
        ReadChildren(root, m)
    End Sub

    ''' <summary>A length with its unit in mm; 0 for none or a percentage.</summary>
    Private Shared Function LengthToMm(ByVal s As String) As Single
        Dim mt As Match = Regex.Match(s.Trim(), "^([-+]?[\d.]+(?:[eE][-+]?\d+)?)\s*([a-z%]*)$")
        If Not mt.Success Then Return 0
        Dim v As Single = Single.Parse(mt.Groups(1).Value, Inv)
        Select Case mt.Groups(2).Value
            Case "mm" : Return v
            Case "cm" : Return v * 10
            Case "in" : Return v * 25.4F
            Case "pt" : Return v * 25.4F / 72
            Case "pc" : Return v * 25.4F / 6
            Case "", "px" : Return v * PxToMm
        End Select
        Return 0
    End Function

    Private Shared Function Numbers(ByVal s As String) As Single()
        Return (From mt As Match In NumberPattern.Matches(s) Select Single.Parse(mt.Value, Inv)).ToArray()
    End Function

    Private Shared Function Attr(ByVal el As XmlElement, ByVal name As String) As Single
        Dim v() As Single = Numbers(el.GetAttribute(name))
        Return If(v.Length > 0, v(0), 0)
    End Function

    ''' <summary>The transform attribute's list, applied right to left as SVG does.</summary>
    Private Shared Function ParseTransform(ByVal s As String) As Matrix
        Dim m As New Matrix
        For Each mt As Match In Regex.Matches(s, "(\w+)\s*\(([^)]*)\)")
            Dim v() As Single = Numbers(mt.Groups(2).Value)
            If v.Length = 0 Then Continue For
            Dim t As New Matrix
            Select Case mt.Groups(1).Value
                Case "matrix"
                    If v.Length = 6 Then t = New Matrix(v(0), v(1), v(2), v(3), v(4), v(5))
                Case "translate"
                    t.Translate(v(0), If(v.Length > 1, v(1), 0))
                Case "scale"
                    t.Scale(v(0), If(v.Length > 1, v(1), v(0)))
                Case "rotate"
                    t.RotateAt(v(0), If(v.Length > 2, New PointF(v(1), v(2)), PointF.Empty))
                Case "skewX"
                    t.Shear(CSng(Math.Tan(v(0) * Math.PI / 180)), 0)
                Case "skewY"
                    t.Shear(0, CSng(Math.Tan(v(0) * Math.PI / 180)))
            End Select
            m.Multiply(t, MatrixOrder.Prepend)
        Next
        Return m
    End Function

    Private Sub ReadChildren(ByVal parent As XmlElement, ByVal parentMatrix As Matrix)
        For Each node As XmlNode In parent.ChildNodes
            Dim el As XmlElement = TryCast(node, XmlElement)
            If el Is Nothing Then Continue For
            Dim m As Matrix = parentMatrix.Clone()
            If el.HasAttribute("transform") Then m.Multiply(ParseTransform(el.GetAttribute("transform")), MatrixOrder.Prepend)
            _cmds = New List(Of PathCommands)
            _cur = PointF.Empty : _qctrl = PointF.Empty
            Select Case el.LocalName
                Case "g", "svg", "a"
                    ReadChildren(el, m)
                    Continue For
                Case "path"
                    ReadPathData(el.GetAttribute("d"))
                Case "rect"
                    Dim x As Single = Attr(el, "x"), y As Single = Attr(el, "y")
                    Dim w As Single = Attr(el, "width"), h As Single = Attr(el, "height")
                    If w > 0 AndAlso h > 0 Then
                        MoveTo(New PointF(x, y))
                        LineTo(New PointF(x + w, y))
                        LineTo(New PointF(x + w, y + h))
                        LineTo(New PointF(x, y + h))
                        ClosePath()
                    End If
                Case "circle"
                    AddEllipse(Attr(el, "cx"), Attr(el, "cy"), Attr(el, "r"), Attr(el, "r"))
                Case "ellipse"
                    AddEllipse(Attr(el, "cx"), Attr(el, "cy"), Attr(el, "rx"), Attr(el, "ry"))
                Case "line"
                    MoveTo(New PointF(Attr(el, "x1"), Attr(el, "y1")))
                    LineTo(New PointF(Attr(el, "x2"), Attr(el, "y2")))
                Case "polyline", "polygon"
                    Dim v() As Single = Numbers(el.GetAttribute("points"))
                    For i As Integer = 0 To v.Length - 2 Step 2
                        If i = 0 Then MoveTo(New PointF(v(0), v(1))) Else LineTo(New PointF(v(i), v(i + 1)))
                    Next
                    If el.LocalName = "polygon" AndAlso v.Length >= 4 Then ClosePath()
            End Select
            If _cmds.Count < 2 Then Continue For
            For Each c As PathCommands In _cmds
                Dim pts() As PointF = {c.P, c.b1, c.b2}
                m.TransformPoints(pts)
                c.P = pts(0)
                If c.Pc = "C"c Then c.b1 = pts(1) : c.b2 = pts(2)
            Next
            Outlines.Add(_cmds)
        Next
    End Sub

    Private Sub MoveTo(ByVal p As PointF)
        _cmds.Add(New PathCommands(p, PointF.Empty, PointF.Empty, "M"c))
        _cur = p : _start = p : _ctrl = p
    End Sub

    Private Sub LineTo(ByVal p As PointF)
        _cmds.Add(New PathCommands(p, PointF.Empty, PointF.Empty, "L"c))
        _cur = p : _ctrl = p
    End Sub

    Private Sub CurveTo(ByVal b1 As PointF, ByVal b2 As PointF, ByVal p As PointF)
        _cmds.Add(New PathCommands(p, b1, b2, "C"c))
        _cur = p : _ctrl = b2
    End Sub

    ''' <summary>The close carries the figure's start point, where the pen stands after it.</summary>
    Private Sub ClosePath()
        _cmds.Add(New PathCommands(_start, PointF.Empty, PointF.Empty, "Z"c))
        _cur = _start : _ctrl = _start
    End Sub

    Private Sub AddEllipse(ByVal cx As Single, ByVal cy As Single, ByVal rx As Single, ByVal ry As Single)
        If rx <= 0 OrElse ry <= 0 Then Exit Sub
        MoveTo(New PointF(cx + rx, cy))
        AddArc(cx, cy, rx, ry, 0, 0, 2 * Math.PI)
        ClosePath()
    End Sub

    ''' <summary>
    ''' Curves along the ellipse around (cx, cy), turned by phi, from angle th1 through dth, one
    ''' curve for each quarter turn or less.
    ''' </summary>
    Private Sub AddArc(cx As Double, cy As Double, rx As Double, ry As Double, phi As Double, th1 As Double, dth As Double)
        Dim n As Integer = CInt(Math.Ceiling(Math.Abs(dth) / (Math.PI / 2) - 0.001))
        If n < 1 Then n = 1
        Dim d As Double = dth / n
        Dim k As Double = 4 / 3 * Math.Tan(d / 4)
        Dim cp As Double = Math.Cos(phi), sp As Double = Math.Sin(phi)
        Dim at = Function(a As Double, dk As Double) New PointF(
            CSng(cx + rx * Math.Cos(a) * cp - ry * Math.Sin(a) * sp + dk * (-rx * Math.Sin(a) * cp - ry * Math.Cos(a) * sp)),
            CSng(cy + rx * Math.Cos(a) * sp + ry * Math.Sin(a) * cp + dk * (-rx * Math.Sin(a) * sp + ry * Math.Cos(a) * cp)))
        For i As Integer = 0 To n - 1
            Dim a1 As Double = th1 + i * d, a2 As Double = a1 + d
            CurveTo(at(a1, k), at(a2, -k), at(a2, 0))
        Next
    End Sub

    ''' <summary>The SVG arc command, from its end points to its centre.</summary>
    Private Sub ArcTo(rx As Double, ry As Double, angle As Double, large As Boolean, sweep As Boolean, p As PointF)
        rx = Math.Abs(rx) : ry = Math.Abs(ry)
        If rx = 0 OrElse ry = 0 OrElse p = _cur Then
            LineTo(p)
            Exit Sub
        End If
        Dim phi As Double = angle * Math.PI / 180
        Dim cp As Double = Math.Cos(phi), sp As Double = Math.Sin(phi)
        Dim dx As Double = (_cur.X - p.X) / 2, dy As Double = (_cur.Y - p.Y) / 2
        Dim x1 As Double = cp * dx + sp * dy, y1 As Double = -sp * dx + cp * dy
        Dim lam As Double = x1 * x1 / (rx * rx) + y1 * y1 / (ry * ry)
        If lam > 1 Then rx *= Math.Sqrt(lam) : ry *= Math.Sqrt(lam)
        Dim num As Double = rx * rx * ry * ry - rx * rx * y1 * y1 - ry * ry * x1 * x1
        Dim coef As Double = Math.Sqrt(Math.Max(0, num / (rx * rx * y1 * y1 + ry * ry * x1 * x1))) * If(large = sweep, -1, 1)
        Dim cx1 As Double = coef * rx * y1 / ry, cy1 As Double = -coef * ry * x1 / rx
        Dim cx As Double = cp * cx1 - sp * cy1 + (_cur.X + p.X) / 2
        Dim cy As Double = sp * cx1 + cp * cy1 + (_cur.Y + p.Y) / 2
        Dim th1 As Double = Math.Atan2((y1 - cy1) / ry, (x1 - cx1) / rx)
        Dim dth As Double = Math.Atan2((-y1 - cy1) / ry, (-x1 - cx1) / rx) - th1
        If sweep AndAlso dth < 0 Then dth += 2 * Math.PI
        If Not sweep AndAlso dth > 0 Then dth -= 2 * Math.PI
        AddArc(cx, cy, rx, ry, phi, th1, dth)
        ' The last curve ends exactly where the command says.
        _cmds(_cmds.Count - 1).P = p
        _cur = p
    End Sub

    ''' <summary>
    ''' Path data: upper-case commands take absolute points, lower-case ones points relative to the
    ''' current point; numbers after a command repeat it (after a move, as lines).
    ''' </summary>
    Private Sub ReadPathData(ByVal d As String)
        Dim tokens As List(Of String) = (From mt As Match In PathPattern.Matches(d) Select mt.Value).ToList()
        Dim i As Integer = 0
        Dim cmd As Char = " "c
        Dim num = Function() As Single
                      i += 1
                      Return Single.Parse(tokens(i - 1), Inv)
                  End Function
        While i < tokens.Count
            If Char.IsLetter(tokens(i)(0)) Then
                cmd = tokens(i)(0)
                i += 1
            ElseIf cmd = " "c Then
                Exit While
            End If
            Dim rel As Boolean = Char.IsLower(cmd)
            Dim o As PointF = If(rel, _cur, PointF.Empty)
            Dim pt = Function() As PointF
                         Dim x As Single = num()
                         Return New PointF(o.X + x, o.Y + num())
                     End Function
            If Char.ToUpper(cmd) <> "Z"c AndAlso i >= tokens.Count Then Exit While
            Select Case Char.ToUpper(cmd)
                Case "M"c
                    MoveTo(pt())
                    cmd = If(rel, "l"c, "L"c)
                Case "L"c
                    LineTo(pt())
                Case "H"c
                    LineTo(New PointF(o.X + num(), _cur.Y))
                Case "V"c
                    LineTo(New PointF(_cur.X, o.Y + num()))
                Case "C"c
                    Dim b1 As PointF = pt(), b2 As PointF = pt()
                    CurveTo(b1, b2, pt())
                Case "S"c
                    Dim b1 As New PointF(2 * _cur.X - _ctrl.X, 2 * _cur.Y - _ctrl.Y)
                    Dim b2 As PointF = pt()
                    CurveTo(b1, b2, pt())
                Case "Q"c, "T"c
                    ' A quadratic curve is the cubic with its control points two thirds of the
                    ' way to the quadratic's one.
                    Dim q As PointF
                    If Char.ToUpper(cmd) = "Q"c Then
                        q = pt()
                    Else
                        q = New PointF(2 * _cur.X - _qctrl.X, 2 * _cur.Y - _qctrl.Y)
                    End If
                    Dim p As PointF = pt()
                    CurveTo(New PointF(_cur.X + 2 / 3 * (q.X - _cur.X), _cur.Y + 2 / 3 * (q.Y - _cur.Y)),
                            New PointF(p.X + 2 / 3 * (q.X - p.X), p.Y + 2 / 3 * (q.Y - p.Y)), p)
                    _qctrl = q
                Case "A"c
                    Dim rx As Single = num(), ry As Single = num(), angle As Single = num()
                    Dim large As Boolean = num() <> 0, sweep As Boolean = num() <> 0
                    ArcTo(rx, ry, angle, large, sweep, pt())
                Case "Z"c
                    ClosePath()
                    cmd = " "c
                Case Else
                    Exit While
            End Select
            ' A smooth curve mirrors the last control point only after a curve of its own kind.
            If "QT".IndexOf(Char.ToUpper(cmd)) < 0 Then _qctrl = _cur
            If "CS".IndexOf(Char.ToUpper(cmd)) < 0 Then _ctrl = _cur
        End While
    End Sub
End Class
