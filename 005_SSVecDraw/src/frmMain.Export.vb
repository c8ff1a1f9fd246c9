' Turns the drawing on the canvas into a G-code file and keeps the toolbar settings that shape
' that output within fixed limits. On export, the canvas is written to a temporary file beside the
' executable, and CreateGcode converts that file and strips spaces and comments. The job type
' chosen on the toolbar then sends the result through one of three steps: CombineGcode for
' repeated laser passes, PlasmaConvert for height and dwell lines, or PenPlotConvert for pen up
' and down moves. The numeric toolbar boxes share one keypress filter, and each has Enter and
' lost-focus handlers that clamp its text, because the export code reads these texts directly.
' Selection events from the canvas fill the property panel from the first selected shape.
Imports SharpVectors.Scripting
Imports System.IO
Imports System.Text
Imports SharpVectors.Dom.Events
Imports SharpVectors.Dom.Svg
Imports SharpVectors.Dom.Css
Imports System.Xml.Schema
Imports System.Drawing.Imaging
Imports SharpVectors.Converters
Imports Draw

Partial Public Class frmMain
    Inherits Form

    ''' <summary>
    ''' Shows the pointer position in mm with Y flipped so it counts up from the bottom of the work
    ''' area. For example, a work area height of 400 at zoom 2 gives 200, so a Y of 50 shows as
    ''' 150.00mm. Each value is rounded to three places and then formatted with two decimals.
    ''' </summary>
    Private Sub Canvas_MouseOver(IsMouseOver As Boolean, CurrentLocation As PointF) Handles Canvas.MouseOver
        If IsMouseOver Then
            lblMousePos.Text = "X: " & Math.Round(CurrentLocation.X, 3).ToString("N2") & "mm" & " " & "Y: " & Math.Round(Canvas.GetWorkAreaSize.Height / CurrentZoom - CurrentLocation.Y, 3).ToString("N2") & "mm"
        Else
            lblMousePos.Text = "-"
        End If
    End Sub

    Private Sub cmdChooseFont_Click(sender As Object, e As EventArgs) Handles cmdChooseFont.Click
        'Choose Font Button has been clicked.
        ' Create new Font dialog instance
        Dim nFont As New FontDialog
        'Set the starting font
        nFont.Font = SelectedTextFont
        ' See if the user clicked OK.
        If nFont.ShowDialog() <> DialogResult.Cancel Then
            ' The label shows the font name, its size in points and its style on three separate
            ' lines.
            lblTextFont.Text = nFont.Font.Name & ControlChars.NewLine & nFont.Font.Size.ToString & "pt" & ControlChars.NewLine & nFont.Font.Style.ToString
            ' Retrieve the selected Font.
            SelectedTextFont = nFont.Font
        End If
    End Sub

    ''' <summary>
    ''' Asks for an .nc path and overwrites tmpdrw.tmp in the startup folder on each export. It then
    ''' converts that file according to the text of menJobType. Any exception during conversion or
    ''' writing shows a message and returns before JobExported is raised, so listeners only hear
    ''' about files that were written without error.
    ''' </summary>
    Private Sub menExport_Click(sender As Object, e As EventArgs) Handles menExport.Click
        Dim SaveLocation As String = ""

        ' Creates a new FileDialog and filters to NC files.
        Dim Dlg As New SaveFileDialog
        Dlg.Filter = "NC File|*.nc"
        Dlg.Title = "Save G-code File"

        ' If the OK button is selected in the dialog, set SaveLocation = FileName
        If Dlg.ShowDialog <> DialogResult.Cancel Then
            SaveLocation = Dlg.FileName
            ' Disposes of the SaveFileDialog.
            Dlg.Dispose()

            'Save canvas to temporary file.
            Canvas.SaveFile(Application.StartupPath & "\tmpdrw.tmp", True)

            'Try, then catch any errors
            Try

                ' Create G-code for different job types.
                Select Case menJobType.Text

                    ' These Case texts must equal the captions that MenLaser_Click copies into
                    ' menJobType. The feed-rate text is converted implicitly to the Integer
                    ' parameter of CombineGcode.
                    Case "Laser"
                        ' Laser is as easy as converting to G-code and then adding the power output.
                        File.WriteAllText(SaveLocation, CombineGcode(Application.StartupPath & "\tmpdrw.tmp", txtFeedRate.Text))

                    ' CInt throws on non-numeric feed-rate text. The exception lands in the Catch
                    ' below, which shows it in a message box.
                    Case "Plasma"
                        ' Basically the same as laser, but we need to add in dwell time after piercing and before moving off.
                        File.WriteAllText(SaveLocation, PlasmaConvert(CreateGcode(Application.StartupPath & "\tmpdrw.tmp", CInt(txtFeedRate.Text), 90000)))

                    ' Power 0 is passed as the spindle value, since PenPlotConvert replaces every
                    ' spindle on and off line with a Z move.
                    Case "Pen / Knife"
                        ' just take the output and make sure all necessary M3 and M5 are instead Z positions
                        File.WriteAllText(SaveLocation, PenPlotConvert(CreateGcode(Application.StartupPath & "\tmpdrw.tmp", CInt(txtFeedRate.Text), 0)))

                End Select

            Catch ex As Exception

                ' Only ex.Message is shown. When CombineGcode fails, this is the converter's
                ' message, because CombineGcode passes on only the message.
                MsgBox("An error occured when trying to export this job." & ControlChars.NewLine & ControlChars.NewLine & "The error received:" & ControlChars.NewLine & ex.Message, MsgBoxStyle.Exclamation, "Error Exporting")

                Exit Sub

            End Try

            ' The event receives the full path chosen in the dialog, not the temporary file.
            RaiseEvent JobExported(SaveLocation)
            MsgBox("Your G-code file has been saved successfully!", MsgBoxStyle.Information, "Gcode generated")
        Else
            ' On Cancel nothing is saved, not even the temporary file.
            Dlg.Dispose()
        End If

    End Sub

    ''' <summary>
    ''' Combines the gcode with passes & zdrops, and adds whatever is needed
    ''' </summary>
    ''' <param name="GcodeFile">The location of the G-code file to convert</param>
    ''' <param name="FeedRate">The feedrate for the G-code commands</param>
    Private Function CombineGcode(GcodeFile As String, FeedRate As Integer) As String

        Dim jobGcode As String = ""
        Try
            ' menLaserPower.Text is converted implicitly to the Single Powerval parameter of
            ' CreateGcode, so non-numeric text throws here.
            jobGcode = CreateGcode(GcodeFile, FeedRate, menLaserPower.Text)
        Catch ex As Exception

            ' Wraps the failure in a new exception that carries only the message, so the caller
            ' never sees the original exception type or stack trace.
            Throw New Exception(ex.Message)

        End Try

        Dim sb As New StringBuilder()

        ' AppendLine ends each copy with Environment.NewLine, while the lines inside a copy are
        ' separated by LF alone.
        sb.AppendLine(jobGcode)

        'repeat for laser passes
        Dim passes As Integer = 1
        ' Non-numeric text keeps one pass. CInt rounds a decimal entry, so "2.5" becomes 2 and
        ' "3.5" becomes 4.
        If IsNumeric(txtLaserPasses.Text) Then passes = CInt(txtLaserPasses.Text)

        'we need at least 1 pass.
        If passes = 1 Then
            Return "(Generated in SELRODEX Commander)" & vbLf & "(https://www.selrodex.example/commander)" & vbLf & sb.ToString
        End If

        ' Appends passes - 1 further copies, so the total number of copies equals passes. For 0 or
        ' a negative count the range is empty, and the result matches a single pass.
        For pass As Integer = 1 To passes - 1
            'necessary z movement
            If cmbZMoves.SelectedIndex <> 0 Then

                ' Index 1 steps Z down and any other non-zero index steps up. The offset grows
                ' with the pass number: a distance of 0.5 gives Z-0.5 before the second copy and
                ' Z-1 before the third. The text times pass is evaluated through late-bound
                ' conversion to Double.
                If cmbZMoves.SelectedIndex = 1 Then
                    'move down
                    sb.AppendLine("Z-" & Val(txtZDistance.Text * pass).ToString)
                Else
                    'move up
                    sb.AppendLine("Z" & Val(txtZDistance.Text * pass).ToString)
                End If

            End If

            'then add the gcode file of course
            sb.AppendLine(jobGcode)

        Next

        ' Puts the same two-line comment header used by the single-pass return in front of the
        ' passes, joined with LF.
        Return "(Generated in SELRODEX Commander)" & vbLf & "(https://www.selrodex.example/commander)" & vbLf + sb.ToString()
    End Function

    ''' <summary>
    ''' Creates GCode from an SVG file
    ''' </summary>
    ''' <param name="filename">The location of the svg file to create gcode from</param>
    ''' <param name="FRate">The feedrate for the gcode commands</param>
    ''' <param name="Powerval">The powerlevel </param>
    Private Function CreateGcode(filename As String, FRate As Double, Powerval As Single) As String
        ' Configures the converter to output mm and to scale the drawing to SvgMaxSize. It also
        ' sets M3 and M5 as the spindle on and off words and uses Powerval as the spindle speed.
        Dim gc As New GCodeFromSVG
        gc.svgConvertToMM = True
        gc.GCodeXYFeed = FRate
        gc.SvgScaleApply = True
        Dim CanvasSz As Single = 0
        ' The larger job dimension becomes the maximum size, so a job 300 wide and 200 high gives
        ' 300. CDbl throws if either text is not numeric.
        If CDbl(menJobWidth.Text) > CDbl(menJobHeight.Text) Then
            CanvasSz = menJobWidth.Text
        Else
            CanvasSz = menJobHeight.Text
        End If
        gc.SvgMaxSize = CanvasSz
        gc.gcodeSpindleON = "M3"
        gc.gcodeSpindleOFF = "M5"

        ' The laser path passes the power text, plasma passes 90000 and pen passes 0.
        gc.gcodeSpindleSpeed = Powerval

        ' Splits on LF only; a trailing CR on a line is removed by the Trim that follows.
        Dim tmp() As String = Split(gc.convertFromFile(filename), ControlChars.Lf)
        Dim tmps As String = ""
        Dim gcp As String = ""
        For i As Integer = 0 To tmp.Count() - 1
            tmps = tmp(i).Trim
            ' Removes every space, so "G1 X10 Y5" becomes "G1X10Y5" and "M3 S1000" becomes
            ' "M3S1000".
            tmps = tmps.Replace(" ", "")
            If tmps.Contains("(") = True Then
                ' Keeps only the text before the first "(" so comments are dropped. A line that
                ' held only a comment stays as an empty line.
                tmps = Split(tmps, "(")(0).Trim
            End If
            gcp &= tmps & ControlChars.Lf
        Next

        ' Split always returns at least one element, so gcp ends with at least one LF. Removing
        ' that final LF lets callers append their own line breaks.
        Return gcp.Substring(0, gcp.Length - 1)
    End Function

    ''' <summary>
    ''' A spindle-on line gets Z0 before it and the optional pierce dwell after it. A spindle-off
    ''' line gets the optional before-arc dwell, the line itself, the optional after-arc dwell,
    ''' then a move to the plasma safe Z, in that order.
    ''' </summary>
    Public Function PlasmaConvert(Gcode As String) As String
        ' The result is built by appending each input line, with its extra lines before and after
        ' it, in input order.
        Dim DwellGcode As String = ""
        Dim gcodesafePrep As String = ""
        Dim AfterArcRising As String = ""
        Dim AfterArcSafeHeight As String = ""
        Dim tmp As String = ""

        Dim gcp() As String = Split(Gcode, ControlChars.Lf)
        For i As Integer = 0 To gcp.Count() - 1

            'Reset stuff
            DwellGcode = ""
            gcodesafePrep = ""
            AfterArcRising = ""
            AfterArcSafeHeight = ""

            ' The spindle-on test is case-insensitive and matches lines starting with M03, M3, M04
            ' or M4.
            If gcp(i).ToUpper.StartsWith("M03") Or gcp(i).ToUpper.StartsWith("M3") Or gcp(i).ToUpper.StartsWith("M04") Or gcp(i).ToUpper.StartsWith("M4") Then
                ' Despite its name, this Z0 line is written before the spindle-on line, lowering
                ' the head to Z0 before the arc starts.
                AfterArcSafeHeight = "Z" & "0" & ControlChars.Lf
                ' The pierce dwell is added when Pierce Time is ticked, as the arc delays are.
                If menPierceTime.Checked = True Then
                    ' The box text goes in unchanged as the G4 P value. The lost-focus and Enter
                    ' handlers keep it a whole number of at least 1.
                    DwellGcode = "G4 P" & txtPierceTime.Text
                End If
            End If
            If gcp(i).ToUpper.StartsWith("M05") Or gcp(i).ToUpper.StartsWith("M5") Then
                ' Written after the spindle-off line and any after-arc dwell, raising the head to
                ' the plasma safe Z.
                AfterArcRising = "Z" & txtSafeZPlasma.Text & ControlChars.Lf
                If menBeforeArcDelay.Checked = True Then
                    gcodesafePrep = "G4 P" & txtBeforeArcDelay.Text
                End If

                If menAfterArcDelay.Checked = True Then
                    ' Reuses DwellGcode because a line cannot match both the spindle-on and
                    ' spindle-off tests, so the pierce dwell and the after-arc dwell never
                    ' collide.
                    DwellGcode = "G4 P" & txtAfterArcDelay.Text
                End If

            End If

            ' With a pierce time of 500 ticked, "M3S90000" becomes Z0, M3S90000, G4 P500. With
            ' before and after delays of 200 and 300 ticked and a safe Z of 5, "M5" becomes G4
            ' P200, M5, G4 P300, Z5.
            tmp &= AfterArcSafeHeight

            If gcodesafePrep <> "" Then
                tmp &= gcodesafePrep & ControlChars.Lf
            End If

            tmp &= gcp(i) & ControlChars.Lf

            If DwellGcode <> "" Then
                tmp &= DwellGcode & ControlChars.Lf
            End If

            tmp &= AfterArcRising

        Next

        ' Every output line, including the last, ends with LF.
        Return tmp

    End Function

    ''' <summary>
    ''' Replaces each spindle-on line with a move to minus the press height and each spindle-off
    ''' line with a move to the safe Z, keeping all other lines. With press 1.5 and safe 5, "M3S0"
    ''' becomes "Z-1.5" and "M5" becomes "Z5". CDbl throws on non-numeric text, which the export
    ''' handler catches. The output ends with LF.
    ''' </summary>
    Public Function PenPlotConvert(Gcode As String) As String
        Dim pltrGcode As String = ""

        Dim gcp() As String = Split(Gcode, ControlChars.Lf)
        For i As Integer = 0 To gcp.Count() - 1
            If gcp(i).ToUpper.StartsWith("M03") Or gcp(i).ToUpper.StartsWith("M3") Or gcp(i).ToUpper.StartsWith("M04") Or gcp(i).ToUpper.StartsWith("M4") Then
                ' The whole line is replaced, so any S word that was on it is dropped.
                gcp(i) = "Z-" & CDbl(txtPressHeight.Text).ToString()
            End If
            If gcp(i).ToUpper.StartsWith("M05") Or gcp(i).ToUpper.StartsWith("M5") Then
                gcp(i) = "Z" & CDbl(txtSafeZ.Text).ToString()
            End If
            pltrGcode &= gcp(i) & ControlChars.Lf
        Next
        Return pltrGcode
    End Function

    Private Sub menSaveFile_Click(sender As Object, e As EventArgs) Handles menSaveFile.Click
        ' Creates a new FileDialog and filters to svg files.
        Dim Dlg As New SaveFileDialog
        Dlg.Filter = "SVG Files|*.svg;*.SVG"
        Dlg.Title = "Save SVG File"

        ' If the OK button is selected in the dialog, save to the chosen file
        If Dlg.ShowDialog <> DialogResult.Cancel Then
            'Save canvas to the chosen file.
            Canvas.SaveFile(Dlg.FileName, True)

            ' Disposes of the SaveFileDialog.
            Dlg.Dispose()
        End If

    End Sub

    ''' <summary>
    ''' One handler serves all three job menu items. ToString on a ToolStripItem returns its Text,
    ''' so these Case strings must equal the menu captions, and the text written to menJobType here
    ''' is what menExport selects on.
    ''' </summary>
    Private Sub MenLaser_Click(sender As Object, e As EventArgs) Handles MenLaser.Click, menPlasma.Click, menPen.Click

        'Set text and pic on main toolbar
        Select Case sender.ToString

            Case "Laser"
                menJobType.Image = MenLaser.Image
                menJobType.Text = "Laser"

            Case "Plasma"
                menJobType.Image = menPlasma.Image
                menJobType.Text = "Plasma"

            Case "Pen / Knife"
                menJobType.Image = menPen.Image
                menJobType.Text = "Pen / Knife"

        End Select

    End Sub

    ''' <summary>
    ''' Ensures textboxes can only contain numbers
    ''' </summary>
    Private Sub Textboxes_KeyPress(sender As Object, e As KeyPressEventArgs) Handles menJobWidth.KeyPress, menJobHeight.KeyPress, txtGridSize.KeyPress, txtLaserPasses.KeyPress, menLaserPower.KeyPress, txtZDistance.KeyPress, txtSafeZ.KeyPress, txtPressHeight.KeyPress, txtFeedRate.KeyPress, txtPierceTime.KeyPress, txtAfterArcDelay.KeyPress, txtBeforeArcDelay.KeyPress, txtSafeZPlasma.KeyPress, txtStartArcHeight.KeyPress

        'Only one dot and only 2 digits after
        Dim currentTextBox As ToolStripTextBox = CType(sender, ToolStripTextBox)

        ' The filter checks the whole current text, not the caret position. With "1.5", a digit is
        ' allowed, giving "1.55"; the next digit is blocked because the length 4 is at least the
        ' dot index 1 plus 3. A minus sign is neither a digit nor a dot, so negative values cannot
        ' be typed. The cast requires every listed control to be a ToolStripTextBox.
        If Char.IsControl(e.KeyChar) Then
            'Allow backspace or delete.
        ElseIf Char.IsDigit(e.KeyChar) OrElse e.KeyChar = "."c Then
            'Allow numbers and 1 period.

            If e.KeyChar = "." And currentTextBox.Text.IndexOf(".") <> -1 Then e.Handled = True : Return

            If Char.IsDigit(e.KeyChar) Then

                If currentTextBox.Text.IndexOf(".") <> -1 Then
                    If currentTextBox.Text.Length >= currentTextBox.Text.IndexOf(".") + 3 Then e.Handled = True : Return
                End If

            End If
        Else

            'Block entry
            e.Handled = True
            Return

        End If

    End Sub

    Private Sub txtGridSize_LostFocus(sender As Object, e As EventArgs) Handles txtGridSize.LostFocus
        If Not IsNumeric(txtGridSize.Text) Then txtGridSize.Text = "10"
        ' The canvas receives the typed size in mm, as on load and in menEnableGrid_Click. Text
        ' that is not numeric is first reset to 10.
        Canvas.GridOptionChanged(menEnableGrid.Checked, txtGridSize.Text, txtGridSize.Text)
    End Sub

    ''' <summary>
    ''' Enter performs the same reset-and-apply step as leaving the box.
    ''' </summary>
    Private Sub txtGridSize_KeyDown(sender As Object, e As KeyEventArgs) Handles txtGridSize.KeyDown
        If e.KeyCode = Keys.Enter Then
            If Not IsNumeric(txtGridSize.Text) Then txtGridSize.Text = "10"
            Canvas.GridOptionChanged(menEnableGrid.Checked, txtGridSize.Text, txtGridSize.Text)
        End If
    End Sub

    ''' <summary>
    ''' Job Width and Height KeyDown event handler.
    ''' </summary>
    Private Sub menJobWidth_KeyDown(sender As Object, e As KeyEventArgs) Handles menJobWidth.KeyDown, menJobHeight.KeyDown
        ' Enter in either box calls AdjustCanvasSize. CreateGcode later reads both texts to get
        ' the maximum output size.
        If e.KeyCode = Keys.Enter Then AdjustCanvasSize()
    End Sub

    ''' <summary>
    ''' Normalizes the pass count to a whole number of at least 1. With one pass, the Z mode is
    ''' forced back to index 0 and disabled, so CombineGcode adds no Z offsets.
    ''' </summary>
    Private Sub txtLaserPasses_LostFocus(sender As Object, e As EventArgs) Handles txtLaserPasses.LostFocus
        Dim passes As Integer = 1

        If Not IsNumeric(txtLaserPasses.Text) Then
            passes = 1
        Else
            passes = CInt(txtLaserPasses.Text)
        End If

        If passes <= 0 Then passes = 1

        ' The Integer is converted implicitly back to text, so "2.5" is shown as 2.
        txtLaserPasses.Text = passes

        If passes = 1 Then
            cmbZMoves.Enabled = False
            cmbZMoves.SelectedIndex = 0
            txtZDistance.Enabled = False
            ' The dropdown is closed only in the single-pass case.
            menLaserPasses.HideDropDown()
        Else
            cmbZMoves.Enabled = True
            txtZDistance.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' The distance box is editable only when a Z mode other than index 0 is chosen.
    ''' </summary>
    Private Sub cmbZMoves_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbZMoves.SelectedIndexChanged
        If cmbZMoves.SelectedIndex = 0 Then
            txtZDistance.Enabled = False
        Else
            txtZDistance.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Applies the same rules as the lost-focus handler but leaves the dropdown open.
    ''' </summary>
    Private Sub txtlaserPasses_KeyDown(sender As Object, e As KeyEventArgs) Handles txtLaserPasses.KeyDown

        If e.KeyCode = Keys.Enter Then
            Dim passes As Integer = 1

            If Not IsNumeric(txtLaserPasses.Text) Then
                passes = 1
            Else
                passes = CInt(txtLaserPasses.Text)
            End If

            If passes <= 0 Then passes = 1

            txtLaserPasses.Text = passes

            If passes = 1 Then
                cmbZMoves.Enabled = False
                cmbZMoves.SelectedIndex = 0
                txtZDistance.Enabled = False
            Else
                cmbZMoves.Enabled = True
                txtZDistance.Enabled = True
            End If

        End If
    End Sub

    ''' <summary>
    ''' Z Distance
    ''' </summary>
    Private Sub txtZDistance_KeyDown(sender As Object, e As KeyEventArgs) Handles txtZDistance.KeyDown
        ' The Z step per pass is clamped to at least 0.01, and non-numeric text becomes 1.
        If e.KeyCode = Keys.Enter Then
            Dim dist As Double = 1
            If Not IsNumeric(txtZDistance.Text) Then
                dist = 1
            Else
                dist = CDbl(txtZDistance.Text)
            End If
            If dist < 0.01 Then dist = 0.01
            txtZDistance.Text = dist
            menLaserPasses.HideDropDown()
        End If
    End Sub

    ''' <summary>
    ''' Laser Power
    ''' </summary>
    Private Sub menLaserPower_KeyDown(sender As Object, e As KeyEventArgs) Handles menLaserPower.KeyDown

        ' Power becomes a whole number of at least 1. CInt rounds, so "0.4" gives 0, which is then
        ' raised to 1.
        If e.KeyCode = Keys.Enter Then
            Dim power As Integer = 1
            If Not IsNumeric(menLaserPower.Text) Then
                power = 1
            Else
                power = CInt(menLaserPower.Text)
            End If

            If power <= 0 Then power = 1

            menLaserPower.Text = power
        End If

    End Sub

    ''' <summary>
    ''' Applies the same clamp as the Enter handler and also closes the menMaxPower dropdown.
    ''' </summary>
    Private Sub menLaserPower_LostFocus(sender As Object, e As EventArgs) Handles menLaserPower.LostFocus
        Dim power As Integer = 1
        If Not IsNumeric(menLaserPower.Text) Then
            power = 1
        Else
            power = CInt(menLaserPower.Text)
        End If

        If power < 1 Then power = 1

        menLaserPower.Text = power
        menMaxPower.HideDropDown()
    End Sub

    ''' <summary>
    ''' Safe Z on laser
    ''' </summary>
    Private Sub txtSafeZ_KeyDown(sender As Object, e As KeyEventArgs) Handles txtSafeZ.KeyDown

        ' This is the pen-up height that PenPlotConvert writes for spindle-off lines. It is kept
        ' at 0.01 or more.
        If e.KeyCode = Keys.Enter Then
            Dim SafeZ As Double = 1
            If Not IsNumeric(txtSafeZ.Text) Then
                SafeZ = 1
            Else
                SafeZ = CDbl(txtSafeZ.Text)
            End If
            If SafeZ < 0.01 Then SafeZ = 0.01
            txtSafeZ.Text = SafeZ
            menSafeZ.HideDropDown()
        End If

    End Sub

    Private Sub txtSafeZ_LostFocus(sender As Object, e As EventArgs) Handles txtSafeZ.LostFocus
        Dim SafeZ As Double = 1
        If Not IsNumeric(txtSafeZ.Text) Then
            SafeZ = 1
        Else
            SafeZ = CDbl(txtSafeZ.Text)
        End If
        If SafeZ < 0.01 Then SafeZ = 0.01
        txtSafeZ.Text = SafeZ
    End Sub

    ''' <summary>
    ''' Pen Plotter Pressing Height
    ''' </summary>
    Private Sub txtPressHeight_KeyDown(sender As Object, e As KeyEventArgs) Handles txtPressHeight.KeyDown
        ' Kept positive because PenPlotConvert adds the minus sign itself, so 1.5 becomes Z-1.5.
        If e.KeyCode = Keys.Enter Then
            Dim PressHeight As Double = 1
            If Not IsNumeric(txtPressHeight.Text) Then
                PressHeight = 1
            Else
                PressHeight = CDbl(txtPressHeight.Text)
            End If
            If PressHeight < 0.01 Then PressHeight = 0.01
            txtPressHeight.Text = PressHeight
            menPressHeight.HideDropDown()
        End If
    End Sub

    ''' <summary>
    ''' Applies the same clamp as the Enter handler without closing the menu.
    ''' </summary>
    Private Sub txtPressHeight_LostFocus(sender As Object, e As EventArgs) Handles txtPressHeight.LostFocus
        Dim PressHeight As Double = 1
        If Not IsNumeric(txtPressHeight.Text) Then
            PressHeight = 1
        Else
            PressHeight = CDbl(txtPressHeight.Text)
        End If
        If PressHeight < 0.01 Then PressHeight = 0.01
        txtPressHeight.Text = PressHeight
    End Sub

    ''' <summary>
    ''' Applies the same clamp as the Enter handler without closing the menu.
    ''' </summary>
    Private Sub txtZDistance_LostFocus(sender As Object, e As EventArgs) Handles txtZDistance.LostFocus
        Dim dist As Double = 1
        If Not IsNumeric(txtZDistance.Text) Then
            dist = 1
        Else
            dist = CDbl(txtZDistance.Text)
        End If
        If dist < 0.01 Then dist = 0.01
        txtZDistance.Text = dist
    End Sub

    ''' <summary>
    ''' PierceTime
    ''' </summary>
    Private Sub menPierceTime_Click(sender As Object, e As EventArgs) Handles menPierceTime.Click
        ' Only the check state changes; PlasmaConvert reads Checked at export time.
        menPierceTime.Checked = Not menPierceTime.Checked
    End Sub

    Private Sub menAfterArcDelay_Click(sender As Object, e As EventArgs) Handles menAfterArcDelay.Click
        menAfterArcDelay.Checked = Not menAfterArcDelay.Checked
    End Sub

    Private Sub menBeforeArcDelay_Click(sender As Object, e As EventArgs) Handles menBeforeArcDelay.Click
        menBeforeArcDelay.Checked = Not menBeforeArcDelay.Checked
    End Sub

    ''' <summary>
    ''' Assigning the CDbl result to an Integer rounds it, so "2.5" gives 2 and "0.4" gives 0, which
    ''' is raised to 1. This keeps the pierce dwell a whole number of at least 1.
    ''' </summary>
    Private Sub txtPierceTime_LostFocus(sender As Object, e As EventArgs) Handles txtPierceTime.LostFocus
        Dim dist As Integer = 1
        If Not IsNumeric(txtPierceTime.Text) Then
            dist = 1
        Else
            dist = CDbl(txtPierceTime.Text)
        End If
        If dist < 1 Then dist = 1
        txtPierceTime.Text = dist
    End Sub

    ''' <summary>
    ''' Applies the same rounding and clamp as the lost-focus handler, then closes the dropdown.
    ''' </summary>
    Private Sub txtPierceTime_KeyDown(sender As Object, e As KeyEventArgs) Handles txtPierceTime.KeyDown
        If e.KeyCode = Keys.Enter Then
            Dim dist As Integer = 1
            If Not IsNumeric(txtPierceTime.Text) Then
                dist = 1
            Else
                dist = CDbl(txtPierceTime.Text)
            End If
            If dist < 1 Then dist = 1
            txtPierceTime.Text = dist
            menPierceTime.HideDropDown()
        End If
    End Sub

    ''' <summary>
    ''' Arc Start Height
    ''' </summary>
    Private Sub txtStartArcHeight_LostFocus(sender As Object, e As EventArgs) Handles txtStartArcHeight.LostFocus
        ' Uses the same whole-number, at-least-1 rule as the delay boxes.
        Dim dist As Integer = 1
        If Not IsNumeric(txtStartArcHeight.Text) Then
            dist = 1
        Else
            dist = CDbl(txtStartArcHeight.Text)
        End If
        If dist < 1 Then dist = 1
        txtStartArcHeight.Text = dist
    End Sub

    ''' <summary>
    ''' AfterArcDelay
    ''' </summary>
    Private Sub txtAfterArcDelay_LostFocus(sender As Object, e As EventArgs) Handles txtAfterArcDelay.LostFocus
        ' Uses the same rounding and at-least-1 clamp as the pierce time. PlasmaConvert writes the
        ' value after spindle-off lines.
        Dim dist As Integer = 1
        If Not IsNumeric(txtAfterArcDelay.Text) Then
            dist = 1
        Else
            dist = CDbl(txtAfterArcDelay.Text)
        End If
        If dist < 1 Then dist = 1
        txtAfterArcDelay.Text = dist
    End Sub

    ''' <summary>
    ''' Applies the same rule as the lost-focus handler, then closes the dropdown.
    ''' </summary>
    Private Sub txtAfterArcDelay_KeyDown(sender As Object, e As KeyEventArgs) Handles txtAfterArcDelay.KeyDown
        If e.KeyCode = Keys.Enter Then
            Dim dist As Integer = 1
            If Not IsNumeric(txtAfterArcDelay.Text) Then
                dist = 1
            Else
                dist = CDbl(txtAfterArcDelay.Text)
            End If
            If dist < 1 Then dist = 1
            txtAfterArcDelay.Text = dist
            menAfterArcDelay.HideDropDown()
        End If
    End Sub

    ''' <summary>
    ''' BeforeArcDelay
    ''' </summary>
    Private Sub txtBeforeArcDelay_LostFocus(sender As Object, e As EventArgs) Handles txtBeforeArcDelay.LostFocus
        ' Uses the same rounding and at-least-1 clamp. PlasmaConvert writes the value before
        ' spindle-off lines.
        Dim dist As Integer = 1
        If Not IsNumeric(txtBeforeArcDelay.Text) Then
            dist = 1
        Else
            dist = CDbl(txtBeforeArcDelay.Text)
        End If
        If dist < 1 Then dist = 1
        txtBeforeArcDelay.Text = dist
    End Sub

    ''' <summary>
    ''' Applies the same rule as the lost-focus handler, then closes the dropdown.
    ''' </summary>
    Private Sub txtBeforeArcDelay_KeyDown(sender As Object, e As KeyEventArgs) Handles txtBeforeArcDelay.KeyDown
        If e.KeyCode = Keys.Enter Then
            Dim dist As Integer = 1
            If Not IsNumeric(txtBeforeArcDelay.Text) Then
                dist = 1
            Else
                dist = CDbl(txtBeforeArcDelay.Text)
            End If
            If dist < 1 Then dist = 1
            txtBeforeArcDelay.Text = dist
            menBeforeArcDelay.HideDropDown()
        End If
    End Sub

    Private Sub Canvas_Load(sender As Object, e As EventArgs) Handles Canvas.Load

    End Sub

    ''' <summary>
    ''' The sender is the list of selected objects, not a control, so the cast throws for anything
    ''' else. Only the first object drives the panel; an empty list hides it. RefreshObjectBrowser
    ''' runs in both cases.
    ''' </summary>
    Private Sub Canvas_ItemsSelected(sender As Object, e As MouseEventArgs) Handles Canvas.ItemsSelected
        Dim dCount As Integer = 0

        'Get a list of array objects
        Dim _SelectedObjects As List(Of DrawObject)
        _SelectedObjects = CType(sender, List(Of DrawObject))

        ' Declared without a type, so the elements are Object. A count of 0 gives an upper bound
        ' of -1, which is an empty array.
        Dim SelectedShapesArray(_SelectedObjects.Count - 1)
        For Each obj In _SelectedObjects

            ' The objects fill slots 0, 1, 2 in list order.
            SelectedShapesArray(dCount) = obj
            dCount += 1

        Next
        If _SelectedObjects.Count > 0 Then
            'Select the first object to view
            pnlHoldProperties.Visible = True
            SelectedObject = _SelectedObjects(0)
            ' The full type name includes the namespace, which is why the Case strings start with
            ' "Draw.".
            SelectedShapeType = _SelectedObjects(0).GetType().ToString()
            Select Case SelectedShapeType
                Case "Draw.DrawRectangle", "Draw.DrawText"
                    ' DrawText shares this branch, so the cast requires each DrawText to be a
                    ' DrawRectangle.
                    SelectedShapeRect = CType(_SelectedObjects(0), Draw.DrawRectangle).Rect
                    ' Keeps the bounds as they were at the moment of selection, separate from
                    ' SelectedShapeRect.
                    OriginalShapeRect = New RectangleF(SelectedShapeRect.Location, SelectedShapeRect.Size)

                Case "Draw.DrawEllipse"
                    SelectedShapeRect = CType(_SelectedObjects(0), Draw.DrawEllipse).Rect
                    OriginalShapeRect = New RectangleF(SelectedShapeRect.Location, SelectedShapeRect.Size)

                Case "Draw.DrawLine"
                    Dim DrawLine As Draw.DrawLine = CType(_SelectedObjects(0), Draw.DrawLine)
                    Dim DrawLineStartPoint As PointF = DrawLine._startPoint
                    Dim DrawLineEndPoint As PointF = DrawLine._endPoint
            End Select

            ' DisplayLocation reads SelectedShapeType, SelectedShapeRect and SelectedObject, so it
            ' must run after they are set above.
            DisplayLocation()
        Else
            pnlHoldProperties.Visible = False
        End If

        'Refresh objects list
        RefreshObjectBrowser()

    End Sub

    ''' <summary>
    ''' Uses SelectedShapeType to decide whether the location and size boxes show. For rectangles,
    ''' ellipses and text, X and Y go into the Tag of numX and numY, and the size goes into the
    ''' Value of numWidth and numHeight. Setting a Value outside a NumericUpDown's Minimum and
    ''' Maximum throws ArgumentOutOfRangeException.
    ''' </summary>
    Private Sub DisplayLocation()
        Dim ShowLocBoxes As Boolean = False

        'SelectedShapeType
        Select Case SelectedShapeType

            Case "Draw.DrawRectangle"
                'Show size and locations
                ShowLocBoxes = True

                numX.Tag = SelectedShapeRect.X
                numY.Tag = SelectedShapeRect.Y

                numWidth.Value = SelectedShapeRect.Width
                numHeight.Value = SelectedShapeRect.Height

            Case "Draw.DrawEllipse"
                'Show size and locations
                ShowLocBoxes = True
                numX.Tag = SelectedShapeRect.X
                numY.Tag = SelectedShapeRect.Y

                numWidth.Value = SelectedShapeRect.Width
                numHeight.Value = SelectedShapeRect.Height

            Case "Draw.DrawLine"

                'On lines, we get the 2 start and end points
                ShowLocBoxes = False
                Dim tmp As PointF = New PointF
                Dim tmp2 As PointF = New PointF
                ' Orders the two endpoints from the SelectedPolygonStart and SelectedPolygonEnd
                ' fields so that tmp holds the smaller X and Y and tmp2 holds the larger X.
                If SelectedPolygonStart.X < SelectedPolygonEnd.X Then
                    tmp.X = SelectedPolygonStart.X
                    tmp2.X = SelectedPolygonEnd.X
                Else
                    tmp.X = SelectedPolygonEnd.X
                    tmp2.X = SelectedPolygonStart.X
                End If

                If SelectedPolygonStart.Y < SelectedPolygonEnd.Y Then
                    tmp.Y = SelectedPolygonStart.Y
                Else
                    tmp.Y = SelectedPolygonEnd.Y
                End If

            ' Polygons and paths show no location boxes.
            Case "Draw.DrawPolygon"
                'Reset
                ShowLocBoxes = False

            Case "Draw.DrawPath"
                'Reset
                ShowLocBoxes = False

            Case "Draw.DrawText"
                ShowLocBoxes = True
                numX.Tag = SelectedShapeRect.X
                numY.Tag = SelectedShapeRect.Y

                numWidth.Value = SelectedShapeRect.Width
                numHeight.Value = SelectedShapeRect.Height
        End Select

        ' A type that matches no case leaves the flag False, so the boxes stay hidden.
        CalcLocationToControls(ShowLocBoxes)
        txtShapeName.Text = SelectedObject.Name
    End Sub

End Class
