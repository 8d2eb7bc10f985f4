Imports System.IO
Imports system.Collections.Generic
Imports System.Data
Imports System.Collections
Imports system.Drawing
Imports System.Text
Imports GrapeCity.ActiveReports

''' <summary>
''' Base class with helper methods for ActiveReports SectionReport layouts.
''' </summary>
Public MustInherit Class SBReport

	''' <summary>
	''' Returns the full path of the requested layout file name
	''' </summary>
	''' <param name="vFileName">Report file name</param>
	Public MustOverride Function ReturnLayoutFilePath(vFileName As String) As String

	''' <summary>
	''' Sets text in control part of vText replaced to control text
	''' </summary>
	''' <param name="vSection">Section ID</param>
	''' <param name="vControlID">Control ID</param>
	''' <param name="vText">Text</param>
	''' <param name="voRpt">Report</param>
	Public Sub SetControlText(vSection As String, vControlID As String, vText As String, voRpt As SectionReport)
		' Section and control are looked up by name. Controls that are neither TextBox nor
		' Label are ignored without error.
		Dim lcControl As SectionReportModel.ARControl = voRpt.Sections(vSection).Controls(vControlID)

		If TypeOf (lcControl) Is SectionReportModel.TextBox Then
			Dim lcTblControl As SectionReportModel.TextBox = lcControl
			lcTblControl.Text = vText
		ElseIf TypeOf (lcControl) Is SectionReportModel.Label Then
			Dim lcLblControl As SectionReportModel.Label = lcControl
			lcLblControl.Text = vText
		End If
	End Sub

	''' <summary>
	''' Sets formatted text in control
	''' </summary>
	''' <param name="vSection">Seciont ID</param>
	''' <param name="vControlID">Control ID</param>
	''' <param name="vText">Text</param>
	''' <param name="voRpt">Report</param>
	Public Sub FormatControlText(vSection As String, vControlID As String, vText As String, voRpt As SectionReport)
		Dim lcControl As SectionReportModel.ARControl = voRpt.Sections(vSection).Controls(vControlID)

		If TypeOf (lcControl) Is SectionReportModel.TextBox Then
			Dim lcTblControl As SectionReportModel.TextBox = lcControl
			' The control's current text is the composite format, and vText fills {0}. After
			' the first call the placeholder is gone, so repeat calls change nothing unless
			' vText itself contains {0}. Indexes above 0 or unescaped braces in the text throw
			' FormatException.
			lcTblControl.Text = String.Format(lcTblControl.Text, vText)
		ElseIf TypeOf (lcControl) Is SectionReportModel.Label Then
			Dim lcLblControl As SectionReportModel.Label = lcControl
			lcLblControl.Text = String.Format(lcLblControl.Text, vText)
		End If
	End Sub

	''' <summary>
	''' Set value of a control
	''' </summary>
	''' <param name="vSection">Section ID</param>
	''' <param name="vControlID">Control ID</param>
	''' <param name="vValue">Value</param>
	''' <param name="voRpt">Report</param>
	Public Sub SetControlValue(vSection As String, vControlID As String, vValue As Object, voRpt As SectionReport)
		Dim lcControl As SectionReportModel.ARControl = voRpt.Sections(vSection).Controls(vControlID)

		If TypeOf (lcControl) Is SectionReportModel.TextBox Then
			Dim lcTblControl As SectionReportModel.TextBox = lcControl
			lcTblControl.Value = vValue
		ElseIf TypeOf (lcControl) Is SectionReportModel.Label Then
			Dim lcLblControl As SectionReportModel.Label = lcControl
			lcLblControl.Value = vValue
		End If
	End Sub

	''' <summary>
	''' If textbox or label return text
	''' </summary>
	''' <param name="vSection">Section ID</param>
	''' <param name="vControlID">Control ID</param>
	''' <param name="voRpt">Report</param>
	Public Function GetControlText(vSection As String, vControlID As String, voRpt As SectionReport) As String
		Dim lcControl As SectionReportModel.ARControl = voRpt.Sections(vSection).Controls(vControlID)

		If TypeOf (lcControl) Is SectionReportModel.TextBox Then
			Return CType(lcControl, SectionReportModel.TextBox).Text
		ElseIf TypeOf (lcControl) Is SectionReportModel.Label Then
			Return CType(lcControl, SectionReportModel.Label).Text
		End If

		' Controls that are neither TextBox nor Label yield Nothing.
		Return Nothing
	End Function

	''' <summary>
	''' Gets value from control
	''' </summary>
	''' <param name="vSection">Section ID</param>
	''' <param name="vControlID">Control ID</param>
	''' <param name="voRpt">Report</param>
	Public Function GetControlValue(vSection As String, vControlID As String, voRpt As SectionReport) As Object
		Dim lcControl As SectionReportModel.ARControl = voRpt.Sections(vSection).Controls(vControlID)

		If TypeOf (lcControl) Is SectionReportModel.TextBox Then
			Return CType(lcControl, SectionReportModel.TextBox).Value
		ElseIf TypeOf (lcControl) Is SectionReportModel.Label Then
			Return CType(lcControl, SectionReportModel.Label).Value
		End If

		' Controls that are neither TextBox nor Label yield Nothing.
		Return Nothing
	End Function

	''' <summary>
	''' Gets the width between two controls
	''' </summary>
	''' <param name="vSection">Section ID</param>
	''' <param name="vControl1ID">Control1 ID</param>
	''' <param name="vControl2ID">Control2 ID</param>
	''' <param name="voRpt">Report</param>
	Public Function GetWidthBetweenControls(vSection As String, vControl1ID As String, vControl2ID As String, voRpt As SectionReport) As Single
		Dim lcC1 As SectionReportModel.ARControl = voRpt.Sections(vSection).Controls(vControl1ID)
		Dim lcC2 As SectionReportModel.ARControl = voRpt.Sections(vSection).Controls(vControl2ID)

		' Right edge of the first control minus left edge of the second, e.g. left 1.0 and
		' width 2.0 against left 0.5 gives 2.5. The result is negative when the second control
		' starts beyond the first one's right edge.
		Return (lcC1.Left + lcC1.Width) - lcC2.Left
	End Function

	''' <summary>
	''' Gets the height of a Control
	''' </summary>
	''' <param name="vSection">Section ID</param>
	''' <param name="vControlID">Control ID</param>
	''' <param name="voRpt">Report</param>
	Public Function GetControlHeight(vSection As String, vControlID As String, voRpt As SectionReport) As Single
		Return voRpt.Sections(vSection).Controls(vControlID).Height
	End Function

	''' <summary>
	''' Sets the visibility of Control
	''' </summary>
	''' <param name="vSection">Section ID</param>
	''' <param name="vControlID">Control ID</param>
	''' <param name="vVisible">Is visible</param>
	''' <param name="voRpt">Report</param>
	Public Sub SetControlVisible(vSection As String, vControlID As String, vVisible As Boolean, voRpt As SectionReport)
		voRpt.Sections(vSection).Controls(vControlID).Visible = vVisible
	End Sub

	''' <summary>
	''' Sets height of Section
	''' </summary>
	''' <param name="vSection">Section ID</param>
	''' <param name="vHeight">Height</param>
	''' <param name="voRpt">Report</param>
	Public Sub SetSectionHeight(vSection As String, vHeight As Single, voRpt As SectionReport)
		voRpt.Sections(vSection).Height = vHeight
	End Sub

	''' <summary>
	''' Sets visibility of Section
	''' </summary>
	''' <param name="vSection">Section ID</param>
	''' <param name="vVisible">Is visible</param>
	''' <param name="voRpt">Report</param>
	Public Sub SetSectionVisible(vSection As String, vVisible As Boolean, voRpt As SectionReport)
		voRpt.Sections(vSection).Visible = vVisible
	End Sub

	''' <summary>
	''' Sets CanGrow of Section and of its text boxes
	''' </summary>
	''' <param name="vSection">Section ID</param>
	''' <param name="vCanGrow">Can grow</param>
	''' <param name="voRpt">Report</param>
	Public Sub SetSectionCanGrow(vSection As String, vCanGrow As Boolean, voRpt As SectionReport)
		voRpt.Sections(vSection).CanGrow = vCanGrow
		' Only TextBox controls follow the section; labels and other controls keep their own
		' CanGrow.
		For Each lcCtrl As SectionReportModel.ARControl In voRpt.Sections(vSection).Controls
			If TypeOf (lcCtrl) Is SectionReportModel.TextBox Then
				Dim loTextBoxCtrl As SectionReportModel.TextBox = lcCtrl
				loTextBoxCtrl.CanGrow = vCanGrow
			End If
		Next
	End Sub

	''' <summary>
	''' Sets control's "top"
	''' </summary>
	''' <param name="vSection">Section ID</param>
	''' <param name="vControlID">Control ID</param>
	''' <param name="vTop">Top</param>
	''' <param name="voRpt">Report</param>
	Public Sub SetControlTop(vSection As String, vControlID As String, vTop As Single, voRpt As SectionReport)
		voRpt.Sections(vSection).Controls(vControlID).Top = vTop
	End Sub

	''' <summary>
	''' Sets control's "left"
	''' </summary>
	''' <param name="vSection">Seciton ID</param>
	''' <param name="vControlID">Control ID</param>
	''' <param name="vLeft">Left</param>
	''' <param name="voRpt">Report</param>
	Public Sub SetControlLeft(vSection As String, vControlID As String, vLeft As Single, voRpt As SectionReport)
		voRpt.Sections(vSection).Controls(vControlID).Left = vLeft
	End Sub

	''' <summary>
	''' Gets control's left
	''' </summary>
	''' <param name="vSection">Section ID</param>
	''' <param name="vControlID">Control ID</param>
	''' <param name="voRpt">Report</param>
	Public Function GetControlLeft(vSection As String, vControlID As String, voRpt As SectionReport) As Single
		Return voRpt.Sections(vSection).Controls(vControlID).Left
	End Function

	''' <summary>
	''' Gets the right position of the control.
	''' </summary>
	''' <param name="vSection">Section ID</param>
	''' <param name="vControlID">Control ID</param>
	''' <param name="voRpt">Report</param>
	Public Function GetControlRight(vSection As String, vControlID As String, voRpt As SectionReport) As Single
		Dim voCrl = voRpt.Sections(vSection).Controls(vControlID)
		Return voCrl.Left + voCrl.Width
	End Function

	''' <summary>
	''' Gets controls bottom
	''' </summary>
	''' <param name="vSection">Seciton ID</param>
	''' <param name="vControlID">Control ID</param>
	''' <param name="voRpt">Report</param>
	Public Function GetControlBottom(vSection As String, vControlID As String, voRpt As SectionReport) As Single
		' Bottom is top plus height, e.g. top 0.5 and height 0.25 give 0.75.
		Return GetControlTop(vSection, vControlID, voRpt) + GetControlHeight(vSection, vControlID, voRpt)
	End Function

	''' <summary>
	''' Gets controls top
	''' </summary>
	''' <param name="vSection">Seciton ID</param>
	''' <param name="vControlID">Control ID</param>
	''' <param name="voRpt">Report</param>
	Public Function GetControlTop(vSection As String, vControlID As String, voRpt As SectionReport) As Single
		Return voRpt.Sections(vSection).Controls(vControlID).Top
	End Function

	''' <summary>
	''' Sets control's "width"
	''' </summary>
	''' <param name="vSection">Seciton ID</param>
	''' <param name="vControlID">Control ID</param>
	''' <param name="vWidth">Width</param>
	''' <param name="voRpt">Report</param>
	Public Sub SetControlWidth(vSection As String, vControlID As String, vWidth As Single, voRpt As SectionReport)
		voRpt.Sections(vSection).Controls(vControlID).Width = vWidth
	End Sub

	''' <summary>
	''' Get the width of a control.
	''' </summary>
	''' <param name="vSection">Seciton ID</param>
	''' <param name="vControlID">Control ID</param>
	''' <param name="voRpt">Report</param>
	Public Function GetControlWidth(vSection As String, vControlID As String, voRpt As SectionReport) As Single
		Return voRpt.Sections(vSection).Controls(vControlID).Width
	End Function

	''' <summary>
	''' set control's height
	''' </summary>
	''' <param name="vSection">Section ID</param>
	''' <param name="vControlID">Control ID</param>
	''' <param name="vHeight">Height</param>
	''' <param name="voRpt">Report</param>
	Public Sub SetControlHeight(vSection As String, vControlID As String, vHeight As Single, voRpt As SectionReport)
		voRpt.Sections(vSection).Controls(vControlID).Height = vHeight
	End Sub

	''' <summary>
	''' Sets ForeColor of TextBox
	''' </summary>
	''' <param name="vSection">Seciton ID</param>
	''' <param name="vTextBoxID">TextBox ID</param>
	''' <param name="vColor">Color</param>
	''' <param name="voRpt">Report</param>
	Public Sub SetTextBoxForeColor(vSection As String, vTextBoxID As String, vColor As Color, voRpt As SectionReport)
		' The control must be a TextBox; other control types throw InvalidCastException on
		' this assignment.
		Dim loTxt As SectionReportModel.TextBox = voRpt.Sections(vSection).Controls(vTextBoxID)
		loTxt.ForeColor = vColor
	End Sub

	''' <summary>
	''' Sets ForeColor of TextBox based on named KnownColor
	''' </summary>
	''' <param name="vSection">Seciton ID</param>
	''' <param name="vTextBoxID">TextBox ID</param>
	''' <param name="vKnownColor">Known color</param>
	''' <param name="voRpt">Report</param>
	Public Sub SetTextBoxForeColor(vSection As String, vTextBoxID As String, vKnownColor As String, voRpt As SectionReport)
		' The name must match a KnownColor member exactly, such as "Red"; an unknown name
		' throws ArgumentException.
		Dim lcColor As KnownColor = CType([Enum].Parse(GetType(KnownColor), vKnownColor), KnownColor)
		Dim loTxt As SectionReportModel.TextBox = voRpt.Sections(vSection).Controls(vTextBoxID)
		loTxt.ForeColor = Color.FromKnownColor(lcColor)
	End Sub

	''' <summary>
	''' Sets height of line
	''' </summary>
	''' <param name="vSection">Seciton ID</param>
	''' <param name="vControlID">Control ID</param>
	''' <param name="vY1">Y1 Litne</param>
	''' <param name="vY2">Y2 Litne</param>
	''' <param name="voRpt">Report</param>
	Public Sub SetLineHeight(vSection As String, vControlID As String, vY1 As Single, vY2 As Single, voRpt As SectionReport)
		' Only Y1 and Y2 change; the X positions stay as designed.
		CType(voRpt.Sections(vSection).Controls(vControlID), SectionReportModel.Line).Y1 = vY1
		CType(voRpt.Sections(vSection).Controls(vControlID), SectionReportModel.Line).Y2 = vY2
	End Sub

	''' <summary>
	''' Gets section height
	''' </summary>
	''' <param name="vSection">Seciton ID</param>
	''' <param name="voRpt">Report</param>
	Public Function GetSectionHeight(vSection As String, voRpt As SectionReport) As Single
		Return voRpt.Sections(vSection).Height
	End Function

	''' <summary>
	''' Filter table rows
	''' </summary>
	''' <param name="voDataSet">Data set</param>
	''' <param name="vTable">Table</param>
	''' <param name="vFilter">Filtet</param>
	Public Function FilterTableRows(voDataSet As DataSet, vTable As String, vFilter As String) As DataTable
		' RowFilter stays set on the table's DefaultView after this call, so later readers of
		' that view see the filter. ToTable returns a new table holding only matching rows. An
		' invalid filter expression throws.
		voDataSet.Tables(vTable).DefaultView.RowFilter = vFilter
		Return voDataSet.Tables(vTable).DefaultView.ToTable()
	End Function

	''' <summary>
	''' Sets SubReport for rpt
	''' </summary>
	''' <param name="vSection">Seciton ID</param>
	''' <param name="vSubReportControlID">SubReportControlID</param>
	''' <param name="voSubReport">SubReport</param>
	''' <param name="voReport">Report</param>
	Public Sub SetSubReport(vSection As String, vSubReportControlID As String, voSubReport As SectionReport, voReport As SectionReport)
		CType(voReport.Sections(vSection).Controls(vSubReportControlID), SectionReportModel.SubReport).Report = voSubReport
	End Sub

	''' <summary>
	''' Sets image for Report
	''' </summary>
	''' <param name="vSection">Seciton ID</param>
	''' <param name="vImageID">Image ID</param>
	''' <param name="vImageFile">Image file</param>
	''' <param name="voRpt">Report</param>
	Public Sub SetImage(vSection As String, vImageID As String, vImageFile As String, voRpt As SectionReport)
		Dim loPicture As SectionReportModel.Picture

		Try
			' Any failure, such as a missing section, a control that is not a Picture or an
			' unreadable image, is swallowed and the picture keeps its previous image.
			loPicture = voRpt.Sections(vSection).Controls(vImageID)

			If File.Exists(vImageFile) Then
				loPicture.Image = Image.FromFile(vImageFile)
			Else
				' A path that does not exist clears the picture rather than keeping the
				' layout's image.
				loPicture.Image = Nothing
			End If
		Catch ex As Exception

		End Try

		loPicture = Nothing
	End Sub

	''' <summary>
	''' Returns the given parameter unchanged.
	''' </summary>
	''' <param name="vParam">Any parameters to log.</param>
	Public Function Log(vParam As Object) As Object
		' Has no side effects and returns the same reference it receives.
		Return vParam
	End Function

	''' <summary>
	''' Convert string to Double.
	''' </summary>
	''' <param name="vString">String to convert.</param>
	Public Function StringToDouble(vString As String) As Double
		Dim lcExcD As Double = 0.0
		' Null, empty or whitespace input returns 0 without parsing.
		If Not String.IsNullOrWhiteSpace(vString) Then
			Try
				' The first attempt uses the current culture with NumberStyles.Any, so
				' currency symbols, group separators, exponents and parentheses are accepted.
				Return Double.Parse(vString, Globalization.NumberStyles.Any)
			Catch exc As Exception
				' Fallback: if a default-style parse also fails, every character except
				' digits, '.' and ',' is dropped, apart from a sign or exponent that sits next
				' to the digits.
				If Not Double.TryParse(vString, lcExcD) Then
					Dim sb As New StringBuilder
					For i As Integer = 0 To vString.Length - 1
						Dim c As Char = vString(i)
						If Char.IsNumber(c) OrElse c = "." OrElse c = "," Then
							sb.Append(c)
						ElseIf (c = "-"c OrElse c = "+"c) AndAlso IsDigitOrPointAt(vString, i + 1) Then
							sb.Append(c)
						ElseIf (c = "e"c OrElse c = "E"c) AndAlso i > 0 AndAlso Char.IsDigit(vString(i - 1)) AndAlso
							(IsDigitOrPointAt(vString, i + 1) OrElse ((i + 1 < vString.Length AndAlso (vString(i + 1) = "-"c OrElse vString(i + 1) = "+"c)) AndAlso IsDigitOrPointAt(vString, i + 2))) Then
							sb.Append(c)
						End If
					Next
					' The stripped text is parsed with the current culture and can still
					' throw, e.g. "abc" leaves an empty string. Example: "Total 1,250" becomes
					' "1,250", which parses as 1250 where ',' is the group separator.
					lcExcD = Double.Parse(sb.ToString)
				End If
			End Try
		End If
		Return lcExcD
	End Function

	Private Function IsDigitOrPointAt(vString As String, vIndex As Integer) As Boolean
		Return vIndex < vString.Length AndAlso (Char.IsDigit(vString(vIndex)) OrElse vString(vIndex) = "."c)
	End Function

	''' <summary>
	''' Convert Double to string
	''' </summary>
	''' <param name="vFormat">Format</param>
	''' <param name="vDbl">DoubleValue to convert.</param>
	Public Function DoubleToString(vDbl As Double, vFormat As String) As String
		' Formatted with the current culture.
		Return vDbl.ToString(vFormat)
	End Function

	''' <summary>
	''' Set the report printwidth to the right edge of a control.
	''' </summary>
	''' <param name="voRpt">Report to which the control belongs.</param>
	''' <param name="vSectionID">Section ID</param>
	''' <param name="vLastControlID">vLastControlID control</param>
	Public Sub UpdateReportWidthByControlRight(voRpt As SectionReport, vSectionID As String, vLastControlID As String)
		' PrintWidth becomes this control's right edge, so any control placed further right
		' falls outside the printed width.
		voRpt.PrintWidth = GetControlRight(vSectionID, vLastControlID, voRpt)
	End Sub

	''' <summary>
	''' Copies control "width" and "left"
	''' </summary>
	''' <param name="sourceReport">Source report</param>
	''' <param name="sourceSectionID">Section ID (Source)</param>
	''' <param name="sourceControlID">Control ID (Source)</param>
	''' <param name="destReport">Dest report</param>
	''' <param name="destSectionID">Section ID (Dest)</param>
	''' <param name="destControlID">Control ID (Dest)</param>
	Public Sub CopyControlWidthAndLeftToOther(sourceReport As SectionReport, sourceSectionID As String, sourceControlID As String, destReport As SectionReport, destSectionID As String, destControlID As String)
		' Only left and width are copied; top and height of the destination stay as they are.
		Dim left = GetControlLeft(sourceSectionID, sourceControlID, sourceReport)
		Dim width = GetControlWidth(sourceSectionID, sourceControlID, sourceReport)
		SetControlLeft(destSectionID, destControlID, left, destReport)
		SetControlWidth(destSectionID, destControlID, width, destReport)
	End Sub

	''' <summary>
	''' Copy line X1 X2 axes destinations
	''' </summary>
	''' <param name="sourceReport">Source report</param>
	''' <param name="sourceSectionID">Section ID (Source)</param>
	''' <param name="sourceControlID">Control ID (Source)</param>
	''' <param name="destReport">Destination report</param>
	''' <param name="destSectionID">Section ID (Dest)</param>
	''' <param name="destControlID">Control ID (Dest)</param>
	Public Sub CopyLineXAxesToOther(sourceReport As SectionReport, sourceSectionID As String, sourceControlID As String, destReport As SectionReport, destSectionID As String, destControlID As String)
		Dim lcLine As SectionReportModel.Line = sourceReport.Sections(sourceSectionID).Controls(sourceControlID)
		Dim destLine As SectionReportModel.Line = destReport.Sections(destSectionID).Controls(destControlID)
		destLine.X1 = lcLine.X1
		destLine.X2 = lcLine.X2
	End Sub

	''' <summary>
	''' Move control(s) up or down
	''' </summary>
	''' <param name="section">Section ID</param>
	Public Sub MoveControlsUpOrDown(rpt As SectionReport, section As String, newTop As Single, controls As IEnumerable(Of String))
		' Every control moves by the offset measured on the first one, so their relative
		' positions are kept. E.g. first top 1.0 and newTop 1.5 moves all of them down by 0.5.
		' An empty list throws InvalidOperationException at First.
		Dim change = newTop - GetControlTop(section, controls.First, rpt)
		For Each ctl In controls
			rpt.Sections(section).Controls(ctl).Top = rpt.Sections(section).Controls(ctl).Top + change
		Next
	End Sub

	''' <summary>
	''' Move control(s) left or right
	''' </summary>
	''' <param name="section">Section ID</param>
	Public Sub MoveControlsLeftOrRight(rpt As SectionReport, section As String, newLeft As Single, controls As IEnumerable(Of String))
		' The same rule applies horizontally: the first control defines the offset applied to
		' all.
		Dim change = newLeft - GetControlLeft(section, controls.First, rpt)
		For Each ctl In controls
			rpt.Sections(section).Controls(ctl).Left = rpt.Sections(section).Controls(ctl).Left + change
		Next
	End Sub

	''' <summary>
	''' Copy line X1, X2 and appearance to a new line in another section
	''' </summary>
	''' <param name="sourceSection">Section ID</param>
	''' <param name="sourceControl">Control ID</param>
	''' <param name="destSection">Section ID</param>
	Public Sub CreateCopyColumnLine(rpt As SectionReport, sourceSection As String, sourceControl As String, destSection As String)
		' The source must be a Line; only its X positions and appearance are copied.
		Dim lcLine As SectionReportModel.Line = rpt.Sections(sourceSection).Controls(sourceControl)
		Dim lcColLine As New SectionReportModel.Line()
		lcColLine.X1 = lcLine.X1
		lcColLine.X2 = lcLine.X2
		lcColLine.Y1 = 0.0
		' The new line spans the destination section's height at the time of the call.
		' AnchorBottom keeps its lower end on the section bottom when the section grows.
		lcColLine.Y2 = rpt.Sections(destSection).Height
		lcColLine.Visible = lcLine.Visible
		lcColLine.LineColor = lcLine.LineColor
		lcColLine.LineStyle = lcLine.LineStyle
		lcColLine.LineWeight = lcLine.LineWeight
		lcColLine.AnchorBottom = True
		rpt.Sections(destSection).Controls.Add(lcColLine)
	End Sub

	''' <summary>
	''' If Nan remove
	''' </summary>
	''' <param name="rpt">Report</param>
	''' <param name="section">Seciton ID</param>
	''' <param name="control">Control ID</param>
	Public Sub RemoveNanAndInfinite(rpt As SectionReport, section As String, control As String, replacement As String)
		Dim t = GetControlText(section, control, rpt)
		' The control must be a TextBox or Label; for other types the text is Nothing and this
		' line throws NullReferenceException. Text starting with NaN, containing the infinity
		' sign, or starting with a failed control script message is replaced.
		If t.ToLower.StartsWith("nan") OrElse t.Contains("∞") OrElse t.ToLower.StartsWith("control script failed for control") Then
			SetControlText(section, control, replacement, rpt)
		End If
	End Sub

	''' <summary>
	''' Sets ForeColor of TextBox based on named KnownColor only when value is negative.
	''' </summary>
	''' <param name="vSection">Seciton ID</param>
	''' <param name="vTextBoxID">TextBox ID</param>
	''' <param name="vKnownColor">Known color</param>
	''' <param name="voRpt">Report</param>
	Public Sub SetTextBoxForeColorIfNegative(vSection As String, vTextBoxID As String, vKnownColor As String, voRpt As SectionReport)
		Dim loTxt As SectionReportModel.TextBox = voRpt.Sections(vSection).Controls(vTextBoxID)
		Dim numericValue As Double
		' Parsed with the current culture and default style. Blank text or text with a
		' currency symbol does not parse and leaves the colour as it is. Zero counts as
		' non-negative and turns Black.
		If Double.TryParse(loTxt.Text, numericValue) Then
			If numericValue < 0 Then
				SetTextBoxForeColor(vSection, vTextBoxID, vKnownColor, voRpt)
			Else
				SetTextBoxForeColor(vSection, vTextBoxID, "Black", voRpt)
			End If
		End If
	End Sub


	''' <summary>
	''' Copy line X2 axes destinations
	''' </summary>
	''' <param name="sourceReport">Source report</param>
	''' <param name="sourceSectionID">Section ID (Source)</param>
	''' <param name="sourceControlID">Control ID (Source)</param>
	''' <param name="destReport">Destination report</param>
	''' <param name="destSectionID">Section ID (Dest)</param>
	''' <param name="destControlID">Control ID (Dest)</param>
	Public Sub CopyLineX2AxisToOther(sourceReport As SectionReport, sourceSectionID As String, sourceControlID As String, destReport As SectionReport, destSectionID As String, destControlID As String)
		Dim lcLine As SectionReportModel.Line = sourceReport.Sections(sourceSectionID).Controls(sourceControlID)
		Dim destLine As SectionReportModel.Line = destReport.Sections(destSectionID).Controls(destControlID)
		' X1 of the destination stays as it is; only the end point follows the source.
		destLine.X2 = lcLine.X2
	End Sub
End Class

''' <summary>
''' Actual report class inherited from ActiveReports SectionReport class.
''' </summary>
<Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Public Class TestReport
	Inherits GrapeCity.ActiveReports.SectionReport

	''' <summary>
	''' Test report class
	''' </summary>
	Public Sub New()
		' InitializeComponent is designer-generated; it builds the three sections and the
		' style sheet rules.
		Me.InitializeComponent()
	End Sub

	''' <summary>
	''' On dispose.
	''' </summary>
	''' <param name="disposing">Disposing.</param>
	Protected Overrides Sub Dispose(ByVal disposing As Boolean)
		MyBase.Dispose(disposing)
	End Sub

	Private WithEvents PageHeader As SectionReportModel.PageHeader
	Private WithEvents Detail As SectionReportModel.Detail
	Private WithEvents PageFooter As SectionReportModel.PageFooter

	''' <summary>
	''' Initialize, do not modify
	''' </summary>
	<System.Diagnostics.DebuggerStepThrough()>
	Private Sub InitializeComponent()
		Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(TestReport))
		Me.PageHeader = New GrapeCity.ActiveReports.SectionReportModel.PageHeader()
		Me.Detail = New GrapeCity.ActiveReports.SectionReportModel.Detail()
		Me.PageFooter = New GrapeCity.ActiveReports.SectionReportModel.PageFooter()
		CType(Me, System.ComponentModel.ISupportInitialize).BeginInit()
		'
		'PageHeader
		'
		Me.PageHeader.Height = 0.25!
		Me.PageHeader.Name = "PageHeader"
		'
		'Detail
		'
		Me.Detail.Height = 2.0!
		Me.Detail.Name = "Detail"
		'
		'PageFooter
		'
		Me.PageFooter.Height = 0.25!
		Me.PageFooter.Name = "PageFooter"
		'
		'TestReport
		'
		Me.MasterReport = False
		Me.Sections.Add(Me.PageHeader)
		Me.Sections.Add(Me.Detail)
		Me.Sections.Add(Me.PageFooter)
		Me.StyleSheet.Add(New DDCssLib.StyleSheetRule("font-family: Arial; font-style: normal; text-decoration: none; font-weight: norma" &
                       "l; font-size: 10pt; color: Black; ddo-char-set: 204; ", "Normal"))
		Me.StyleSheet.Add(New DDCssLib.StyleSheetRule("font-size: 16pt; font-weight: bold; ", "Heading1", "Normal"))
		Me.StyleSheet.Add(New DDCssLib.StyleSheetRule("font-family: Times New Roman; font-size: 14pt; font-weight: bold; font-style: italic" &
                       "; ", "Heading2", "Normal"))
		Me.StyleSheet.Add(New DDCssLib.StyleSheetRule("font-size: 13pt; font-weight: bold; ", "Heading3", "Normal"))
		CType(Me, System.ComponentModel.ISupportInitialize).EndInit()

	End Sub

End Class
