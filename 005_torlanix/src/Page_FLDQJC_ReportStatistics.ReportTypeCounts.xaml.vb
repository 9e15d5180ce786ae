' Counts the rows of the first table in dada_t by their ReportTypeName value and writes each count
' as text into the number field of the matching LCJK_Button in the_LCJK_Button. One of three paths
' runs, chosen by page state. When ComboBox_Filter1 shows "报告类别", only the button named by
' TextBox_DetectionUnit gets a count, and every other button is set to "0". Otherwise
' secondfindclick chooses between a single pass that counts each button's own label and a series
' of per-type blocks that each scan the button list. dada_t and the button list must be filled
' before the call, and ReportTypeName_Find is overwritten as a side effect.
Imports System.Data.SqlClient
Imports torlanix.SYS_IsRegister
Imports torlanix.SYS_List
Imports torlanix.StyleButton
Imports torlanix.StyleColor
Imports torlanix.StyleText
Imports torlanix.C1ChartTool
Imports System.Runtime.InteropServices
Imports torlanix.MainWindow
Imports C1.WPF.DateTimeEditors
Imports TXTextControl
Imports TXTextControl.DocumentServer.Tables
Imports System.Windows.Threading
Partial Public Class Page_FLDQJC_ReportStatistics
	Inherits System.Windows.Controls.Page

	''' <summary>
	''' Needs dada_t holding a first table with a ReportTypeName column, and a populated
	''' the_LCJK_Button. A null dada_t, an empty Tables collection or a missing column throws, and
	''' the Catch below handles it. Buttons already written before the throw keep their new text.
	''' </summary>
	Private Sub Report_Button_QB()
		Try
			Dim isfind As Boolean = True
			Dim dadasource As DataSet = Nothing
			Dim k As Integer

			' The combo text is compared exactly with this literal. Any other value, including an
			' empty one, takes the Else branch, which refreshes every type's button instead of a
			' single one.
			If ComboBox_Filter1.Text = "报告类别" Then
				'统计建（构）筑物
				Select Case TextBox_DetectionUnit.Text
					' Each Case compares the detection-unit text with one type name, and that text
					' decides which button receives the count. A text that matches no Case leaves
					' the Select without touching any button.
					Case "建（构）筑物"
						' The row filter uses strReportType, not the Case label. The figure shown
						' on the chosen button is therefore the row count for whatever
						' strReportType holds, and ReportTypeName_Find keeps that value after the
						' method returns.
						ReportTypeName_Find = strReportType
						' The type name is placed inside single quotes in a DataTable filter
						' expression, so matching is exact equality on ReportTypeName.
						' GetUpperBound(0) of the returned row array is its last index: one less
						' than the number of matches, or -1 when nothing matches.
						k = dada_t.Tables(0).Select("ReportTypeName='" & ReportTypeName_Find & "'").GetUpperBound(0)
						' Every slot in the button list is visited. Null entries are skipped,
						' neither counted nor reset.
						For Each the_button As LCJK_Button In the_LCJK_Button
							If the_button IsNot Nothing Then
								If the_button.Button.Content = "建（构）筑物" Then
									' Turns the upper bound back into a row count. No rows gives
									' -1, which becomes 0; three matching rows give an upper bound
									' of 2, which becomes 3. The result equals the Length of the
									' selected array.
									If k = -1 Then
										k = 0
									Else
										'检测单位的总数
										k += 1
									End If
									the_button.number.Text = k.ToString
								Else
									' Every other non-null button is reset to zero. After this
									' branch at most one button shows a nonzero figure.
									the_button.number.Text = "0"
								End If
							End If
						Next
						' Return exits the Try normally. Nothing follows the Select in this
						' branch, so the result is the same as reaching End Select.
						Return
				'//////////////////////////////////////////////////////////////////////////////
					Case "汽车加油站"
						' The cases differ only in the label compared with Button.Content. The
						' filter value is the same strReportType in every case.
						ReportTypeName_Find = strReportType
						k = dada_t.Tables(0).Select("ReportTypeName='" & ReportTypeName_Find & "'").GetUpperBound(0)

						For Each the_button As LCJK_Button In the_LCJK_Button
							If the_button IsNot Nothing Then
								If the_button.Button.Content = "汽车加油站" Then
									If k = -1 Then
										k = 0
									Else
										'检测单位的总数
										k += 1
									End If
									the_button.number.Text = k.ToString
								Else
									the_button.number.Text = "0"
								End If
							End If
						Next
						Return
				'//////////////////////////////////////////////////////////////////////////////
					Case "汽车加气站"
						ReportTypeName_Find = strReportType
						k = dada_t.Tables(0).Select("ReportTypeName='" & ReportTypeName_Find & "'").GetUpperBound(0)

						For Each the_button As LCJK_Button In the_LCJK_Button
							If the_button IsNot Nothing Then
								If the_button.Button.Content = "汽车加气站" Then
									If k = -1 Then
										k = 0
									Else
										'检测单位的总数
										k += 1
									End If
									the_button.number.Text = k.ToString
								Else
									the_button.number.Text = "0"
								End If
							End If
						Next
						Return
				'//////////////////////////////////////////////////////////////////////////////
					Case "汽车油气合建站"
						ReportTypeName_Find = strReportType
						k = dada_t.Tables(0).Select("ReportTypeName='" & ReportTypeName_Find & "'").GetUpperBound(0)

						For Each the_button As LCJK_Button In the_LCJK_Button
							If the_button IsNot Nothing Then
								If the_button.Button.Content = "汽车油气合建站" Then
									If k = -1 Then
										k = 0
									Else
										'检测单位的总数
										k += 1
									End If
									the_button.number.Text = k.ToString
								Else
									the_button.number.Text = "0"
								End If
							End If
						Next
						Return
				'//////////////////////////////////////////////////////////////////////////////
					Case "贮气站"
						ReportTypeName_Find = strReportType
						k = dada_t.Tables(0).Select("ReportTypeName='" & ReportTypeName_Find & "'").GetUpperBound(0)

						For Each the_button As LCJK_Button In the_LCJK_Button
							If the_button IsNot Nothing Then
								If the_button.Button.Content = "贮气站" Then
									If k = -1 Then
										k = 0
									Else
										'检测单位的总数
										k += 1
									End If
									the_button.number.Text = k.ToString
								Else
									the_button.number.Text = "0"
								End If
							End If
						Next
						Return
				'//////////////////////////////////////////////////////////////////////////////
					Case "电子信息系统"
						ReportTypeName_Find = strReportType
						k = dada_t.Tables(0).Select("ReportTypeName='" & ReportTypeName_Find & "'").GetUpperBound(0)

						For Each the_button As LCJK_Button In the_LCJK_Button
							If the_button IsNot Nothing Then
								If the_button.Button.Content = "电子信息系统" Then
									If k = -1 Then
										k = 0
									Else
										'检测单位的总数
										k += 1
									End If
									the_button.number.Text = k.ToString
								Else
									the_button.number.Text = "0"
								End If
							End If
						Next
						Return
				'//////////////////////////////////////////////////////////////////////////////
					Case "银行营业网点"
						ReportTypeName_Find = strReportType
						k = dada_t.Tables(0).Select("ReportTypeName='" & ReportTypeName_Find & "'").GetUpperBound(0)

						For Each the_button As LCJK_Button In the_LCJK_Button
							If the_button IsNot Nothing Then
								If the_button.Button.Content = "银行营业网点" Then
									If k = -1 Then
										k = 0
									Else
										'检测单位的总数
										k += 1
									End If
									the_button.number.Text = k.ToString
								Else
									the_button.number.Text = "0"
								End If
							End If
						Next
						Return
				'//////////////////////////////////////////////////////////////////////////////
					Case "其它场所"
						' Only the exact label matches here. A button labelled 其它场所2, which the
						' secondfindclick path counts separately, is reset to zero on this path.
						ReportTypeName_Find = strReportType
						k = dada_t.Tables(0).Select("ReportTypeName='" & ReportTypeName_Find & "'").GetUpperBound(0)

						For Each the_button As LCJK_Button In the_LCJK_Button
							If the_button IsNot Nothing Then
								If the_button.Button.Content = "其它场所" Then
									If k = -1 Then
										k = 0
									Else
										'检测单位的总数
										k += 1
									End If
									the_button.number.Text = k.ToString
								Else
									the_button.number.Text = "0"
								End If
							End If
						Next
						Return
				'//////////////////////////////////////////////////////////////////////////////
					Case "通信基站"
						ReportTypeName_Find = strReportType
						k = dada_t.Tables(0).Select("ReportTypeName='" & ReportTypeName_Find & "'").GetUpperBound(0)

						For Each the_button As LCJK_Button In the_LCJK_Button
							If the_button IsNot Nothing Then
								If the_button.Button.Content = "通信基站" Then
									If k = -1 Then
										k = 0
									Else
										'检测单位的总数
										k += 1
									End If
									the_button.number.Text = k.ToString
								Else
									the_button.number.Text = "0"
								End If
							End If
						Next
						Return
				'//////////////////////////////////////////////////////////////////////////////
					Case "石油库罐区"
						ReportTypeName_Find = strReportType
						k = dada_t.Tables(0).Select("ReportTypeName='" & ReportTypeName_Find & "'").GetUpperBound(0)

						For Each the_button As LCJK_Button In the_LCJK_Button
							If the_button IsNot Nothing Then
								If the_button.Button.Content = "石油库罐区" Then
									If k = -1 Then
										k = 0
									Else
										'检测单位的总数
										k += 1
									End If
									the_button.number.Text = k.ToString
								Else
									the_button.number.Text = "0"
								End If
							End If
						Next
						Return
				'//////////////////////////////////////////////////////////////////////////////
					Case "石油库装卸区"
						ReportTypeName_Find = strReportType
						k = dada_t.Tables(0).Select("ReportTypeName='" & ReportTypeName_Find & "'").GetUpperBound(0)

						For Each the_button As LCJK_Button In the_LCJK_Button
							If the_button IsNot Nothing Then
								If the_button.Button.Content = "石油库装卸区" Then
									If k = -1 Then
										k = 0
									Else
										'检测单位的总数
										k += 1
									End If
									the_button.number.Text = k.ToString
								Else
									the_button.number.Text = "0"
								End If
							End If
						Next
						Return
				'//////////////////////////////////////////////////////////////////////////////
					Case "危险化学品运输车"
						ReportTypeName_Find = strReportType
						k = dada_t.Tables(0).Select("ReportTypeName='" & ReportTypeName_Find & "'").GetUpperBound(0)

						For Each the_button As LCJK_Button In the_LCJK_Button
							If the_button IsNot Nothing Then
								If the_button.Button.Content = "危险化学品运输车" Then
									If k = -1 Then
										k = 0
									Else
										'检测单位的总数
										k += 1
									End If
									the_button.number.Text = k.ToString
								Else
									the_button.number.Text = "0"
								End If
							End If
						Next
						Return
				'//////////////////////////////////////////////////////////////////////////////
					Case "风力发电站"
						ReportTypeName_Find = strReportType
						k = dada_t.Tables(0).Select("ReportTypeName='" & ReportTypeName_Find & "'").GetUpperBound(0)

						For Each the_button As LCJK_Button In the_LCJK_Button
							If the_button IsNot Nothing Then
								If the_button.Button.Content = "风力发电站" Then
									If k = -1 Then
										k = 0
									Else
										'检测单位的总数
										k += 1
									End If
									the_button.number.Text = k.ToString
								Else
									the_button.number.Text = "0"
								End If
							End If
						Next
						Return
				'//////////////////////////////////////////////////////////////////////////////
					Case "管道设施"
						ReportTypeName_Find = strReportType
						k = dada_t.Tables(0).Select("ReportTypeName='" & ReportTypeName_Find & "'").GetUpperBound(0)

						For Each the_button As LCJK_Button In the_LCJK_Button
							If the_button IsNot Nothing Then
								If the_button.Button.Content = "管道设施" Then
									If k = -1 Then
										k = 0
									Else
										'检测单位的总数
										k += 1
									End If
									the_button.number.Text = k.ToString
								Else
									the_button.number.Text = "0"
								End If
							End If
						Next
						Return
				'//////////////////////////////////////////////////////////////////////////////
					Case "金属塔体"
						ReportTypeName_Find = strReportType
						k = dada_t.Tables(0).Select("ReportTypeName='" & ReportTypeName_Find & "'").GetUpperBound(0)

						For Each the_button As LCJK_Button In the_LCJK_Button
							If the_button IsNot Nothing Then
								If the_button.Button.Content = "金属塔体" Then
									If k = -1 Then
										k = 0
									Else
										'检测单位的总数
										k += 1
									End If
									the_button.number.Text = k.ToString
								Else
									the_button.number.Text = "0"
								End If
							End If
						Next
						Return
				'//////////////////////////////////////////////////////////////////////////////
					Case "通用类"
						' This is the last Case. A detection-unit text such as 其它场所2 has no Case
						' of its own, so it leaves all button texts unchanged.
						ReportTypeName_Find = strReportType
						k = dada_t.Tables(0).Select("ReportTypeName='" & ReportTypeName_Find & "'").GetUpperBound(0)

						For Each the_button As LCJK_Button In the_LCJK_Button
							If the_button IsNot Nothing Then
								If the_button.Button.Content = "通用类" Then
									If k = -1 Then
										k = 0
									Else
										'检测单位的总数
										k += 1
									End If
									the_button.number.Text = k.ToString
								Else
									the_button.number.Text = "0"
								End If
							End If
						Next
						Return
				End Select
			Else
				' With secondfindclick set, every button is refreshed in one pass over
				' the_LCJK_Button. Each button gets the count for its own Content, so all types
				' are shown at once rather than only the selected unit.
				If secondfindclick Then
					For Each the_button In the_LCJK_Button
						' Null slots are skipped, in line with the IsNot Nothing guards in the
						' other two paths.
						If the_button Is Nothing Then Continue For
						If the_button.Button.Content = "建（构）筑物" Then
							' Count of the selected DataRow array is already the number of
							' matching rows, so no upper-bound adjustment is needed; with no
							' matches it gives 0. For example, four rows typed 建（构）筑物 show "4".
							the_button.number.Text = dada_t.Tables(0).Select("ReportTypeName='建（构）筑物'").Count.ToString
						End If
						If the_button.Button.Content = "汽车加油站" Then
							the_button.number.Text = dada_t.Tables(0).Select("ReportTypeName='汽车加油站'").Count.ToString
						End If
						If the_button.Button.Content = "汽车加气站" Then
							the_button.number.Text = dada_t.Tables(0).Select("ReportTypeName='汽车加气站'").Count.ToString
						End If
						If the_button.Button.Content = "汽车油气合建站" Then
							the_button.number.Text = dada_t.Tables(0).Select("ReportTypeName='汽车油气合建站'").Count.ToString
						End If
						If the_button.Button.Content = "贮气站" Then
							the_button.number.Text = dada_t.Tables(0).Select("ReportTypeName='贮气站'").Count.ToString
						End If
						If the_button.Button.Content = "电子信息系统" Then
							the_button.number.Text = dada_t.Tables(0).Select("ReportTypeName='电子信息系统'").Count.ToString
						End If
						If the_button.Button.Content = "银行营业网点" Then
							the_button.number.Text = dada_t.Tables(0).Select("ReportTypeName='银行营业网点'").Count.ToString
						End If
						If the_button.Button.Content = "其它场所" Then
							the_button.number.Text = dada_t.Tables(0).Select("ReportTypeName='其它场所'").Count.ToString
						End If
						If the_button.Button.Content = "通信基站" Then
							the_button.number.Text = dada_t.Tables(0).Select("ReportTypeName='通信基站'").Count.ToString
						End If
						If the_button.Button.Content = "石油库罐区" Then
							the_button.number.Text = dada_t.Tables(0).Select("ReportTypeName='石油库罐区'").Count.ToString
						End If
						If the_button.Button.Content = "石油库装卸区" Then
							the_button.number.Text = dada_t.Tables(0).Select("ReportTypeName='石油库装卸区'").Count.ToString
						End If
						If the_button.Button.Content = "危险化学品运输车" Then
							the_button.number.Text = dada_t.Tables(0).Select("ReportTypeName='危险化学品运输车'").Count.ToString
						End If
						If the_button.Button.Content = "风力发电站" Then
							the_button.number.Text = dada_t.Tables(0).Select("ReportTypeName='风力发电站'").Count.ToString
						End If
						' This path also fills a button labelled 其它场所2 from rows with that exact
						' type name. The per-type path below has no block for that label, so there
						' the button keeps its previous text.
						If the_button.Button.Content = "其它场所2" Then
							the_button.number.Text = dada_t.Tables(0).Select("ReportTypeName='其它场所2'").Count.ToString
						End If
						If the_button.Button.Content = "管道设施" Then
							the_button.number.Text = dada_t.Tables(0).Select("ReportTypeName='管道设施'").Count.ToString
						End If
						If the_button.Button.Content = "金属塔体" Then
							the_button.number.Text = dada_t.Tables(0).Select("ReportTypeName='金属塔体'").Count.ToString
						End If
						' The Ifs are separate rather than ElseIf, so each button is tested
						' against every label. Because the labels are distinct, a button's Content
						' matches at most one of them and is written at most once per pass.
						If the_button.Button.Content = "通用类" Then
							the_button.number.Text = dada_t.Tables(0).Select("ReportTypeName='通用类'").Count.ToString
						End If
					Next
				Else
					' Without secondfindclick, each of the 16 report types gets its own block. A
					' block sets ReportTypeName_Find, takes the upper bound of the selected rows,
					' and then scans the whole button list for the button with that label. The
					' list is therefore walked once per type.
					Dim strProjectName As String
					Dim k1 As Integer
					'建（构）筑物
					ReportTypeName_Find = "建（构）筑物"
					strProjectName = ""
					' k1 is reassigned from a fresh Select at the start of every block. The
					' increment made inside one block's loop therefore never carries over into the
					' next type's count.
					k1 = dada_t.Tables(0).Select("ReportTypeName='" & ReportTypeName_Find & "'").GetUpperBound(0)
					For Each the_button As LCJK_Button In the_LCJK_Button
						If the_button IsNot Nothing Then
							If the_button.Button.Content = "建（构）筑物" Then
								' This is the same conversion as in the filtered path. An upper
								' bound of -1 shows 0, and an upper bound of 4 shows 5.
								If k1 = -1 Then
									k1 = 0
								Else
									'检测单位的总数
									k1 += 1
								End If
								' Unlike the filtered path, buttons with other labels are not
								' reset. A button whose label has no block here keeps whatever
								' text it showed before.
								the_button.number.Text = k1.ToString
							End If
						End If
					Next
					'//////////////////////////////////////////////////////////////////////////////
					'汽车加油站
					ReportTypeName_Find = "汽车加油站"
					k1 = dada_t.Tables(0).Select("ReportTypeName='" & ReportTypeName_Find & "'").GetUpperBound(0)
					For Each the_button As LCJK_Button In the_LCJK_Button
						If the_button IsNot Nothing Then
							If the_button.Button.Content = "汽车加油站" Then
								If k1 = -1 Then
									k1 = 0
								Else
									'检测单位的总数
									k1 += 1
								End If
								the_button.number.Text = k1.ToString
							End If
						End If
					Next
					'//////////////////////////////////////////////////////////////////////////////
					'汽车加气站
					ReportTypeName_Find = "汽车加气站"
					k1 = dada_t.Tables(0).Select("ReportTypeName='" & ReportTypeName_Find & "'").GetUpperBound(0)
					For Each the_button As LCJK_Button In the_LCJK_Button
						If the_button IsNot Nothing Then
							If the_button.Button.Content = "汽车加气站" Then
								If k1 = -1 Then
									k1 = 0
								Else
									'检测单位的总数
									k1 += 1
								End If
								the_button.number.Text = k1.ToString
							End If
						End If
					Next
					'//////////////////////////////////////////////////////////////////////////////
					'汽车油气合建站
					ReportTypeName_Find = "汽车油气合建站"
					k1 = dada_t.Tables(0).Select("ReportTypeName='" & ReportTypeName_Find & "'").GetUpperBound(0)
					For Each the_button As LCJK_Button In the_LCJK_Button
						If the_button IsNot Nothing Then
							If the_button.Button.Content = "汽车油气合建站" Then
								If k1 = -1 Then
									k1 = 0
								Else
									'检测单位的总数
									k1 += 1
								End If
								the_button.number.Text = k1.ToString
							End If
						End If
					Next
					'//////////////////////////////////////////////////////////////////////////////
					'贮气站
					ReportTypeName_Find = "贮气站"
					k1 = dada_t.Tables(0).Select("ReportTypeName='" & ReportTypeName_Find & "'").GetUpperBound(0)
					For Each the_button As LCJK_Button In the_LCJK_Button
						If the_button IsNot Nothing Then
							If the_button.Button.Content = "贮气站" Then
								If k1 = -1 Then
									k1 = 0
								Else
									'检测单位的总数
									k1 += 1
								End If
								the_button.number.Text = k1.ToString
							End If
						End If
					Next
					'//////////////////////////////////////////////////////////////////////////////
					'电子信息系统
					ReportTypeName_Find = "电子信息系统"
					k1 = dada_t.Tables(0).Select("ReportTypeName='" & ReportTypeName_Find & "'").GetUpperBound(0)
					For Each the_button As LCJK_Button In the_LCJK_Button
						If the_button IsNot Nothing Then
							If the_button.Button.Content = "电子信息系统" Then
								If k1 = -1 Then
									k1 = 0
								Else
									'检测单位的总数
									k1 += 1
								End If
								the_button.number.Text = k1.ToString
							End If
						End If
					Next
					'//////////////////////////////////////////////////////////////////////////////
					'银行营业网点
					ReportTypeName_Find = "银行营业网点"
					k1 = dada_t.Tables(0).Select("ReportTypeName='" & ReportTypeName_Find & "'").GetUpperBound(0)
					For Each the_button As LCJK_Button In the_LCJK_Button
						If the_button IsNot Nothing Then
							If the_button.Button.Content = "银行营业网点" Then
								If k1 = -1 Then
									k1 = 0
								Else
									'检测单位的总数
									k1 += 1
								End If
								the_button.number.Text = k1.ToString
							End If
						End If
					Next
					'//////////////////////////////////////////////////////////////////////////////
					'其它场所
					ReportTypeName_Find = "其它场所"
					k1 = dada_t.Tables(0).Select("ReportTypeName='" & ReportTypeName_Find & "'").GetUpperBound(0)
					For Each the_button As LCJK_Button In the_LCJK_Button
						If the_button IsNot Nothing Then
							If the_button.Button.Content = "其它场所" Then
								If k1 = -1 Then
									k1 = 0
								Else
									'检测单位的总数
									k1 += 1
								End If
								the_button.number.Text = k1.ToString
							End If
						End If
					Next
					'//////////////////////////////////////////////////////////////////////////////
					'通信基站
					ReportTypeName_Find = "通信基站"
					k1 = dada_t.Tables(0).Select("ReportTypeName='" & ReportTypeName_Find & "'").GetUpperBound(0)
					For Each the_button As LCJK_Button In the_LCJK_Button
						If the_button IsNot Nothing Then
							If the_button.Button.Content = "通信基站" Then
								If k1 = -1 Then
									k1 = 0
								Else
									'检测单位的总数
									k1 += 1
								End If
								the_button.number.Text = k1.ToString
							End If
						End If
					Next
					'//////////////////////////////////////////////////////////////////////////////
					'石油库罐区
					ReportTypeName_Find = "石油库罐区"
					k1 = dada_t.Tables(0).Select("ReportTypeName='" & ReportTypeName_Find & "'").GetUpperBound(0)
					For Each the_button As LCJK_Button In the_LCJK_Button
						If the_button IsNot Nothing Then
							If the_button.Button.Content = "石油库罐区" Then
								If k1 = -1 Then
									k1 = 0
								Else
									'检测单位的总数
									k1 += 1
								End If
								the_button.number.Text = k1.ToString
							End If
						End If
					Next
					'//////////////////////////////////////////////////////////////////////////////
					'石油库装卸区
					ReportTypeName_Find = "石油库装卸区"
					k1 = dada_t.Tables(0).Select("ReportTypeName='" & ReportTypeName_Find & "'").GetUpperBound(0)
					For Each the_button As LCJK_Button In the_LCJK_Button
						If the_button IsNot Nothing Then
							If the_button.Button.Content = "石油库装卸区" Then
								If k1 = -1 Then
									k1 = 0
								Else
									'检测单位的总数
									k1 += 1
								End If
								the_button.number.Text = k1.ToString
							End If
						End If
					Next
					'//////////////////////////////////////////////////////////////////////////////
					'危险化学品运输车
					ReportTypeName_Find = "危险化学品运输车"
					k1 = dada_t.Tables(0).Select("ReportTypeName='" & ReportTypeName_Find & "'").GetUpperBound(0)
					For Each the_button As LCJK_Button In the_LCJK_Button
						If the_button IsNot Nothing Then
							If the_button.Button.Content = "危险化学品运输车" Then
								If k1 = -1 Then
									k1 = 0
								Else
									'检测单位的总数
									k1 += 1
								End If
								the_button.number.Text = k1.ToString
							End If
						End If
					Next
					'//////////////////////////////////////////////////////////////////////////////
					'风力发电站
					ReportTypeName_Find = "风力发电站"
					k1 = dada_t.Tables(0).Select("ReportTypeName='" & ReportTypeName_Find & "'").GetUpperBound(0)
					For Each the_button As LCJK_Button In the_LCJK_Button
						If the_button IsNot Nothing Then
							If the_button.Button.Content = "风力发电站" Then
								If k1 = -1 Then
									k1 = 0
								Else
									'检测单位的总数
									k1 += 1
								End If
								the_button.number.Text = k1.ToString
							End If
						End If
					Next
					'//////////////////////////////////////////////////////////////////////////////
					'管道设施
					ReportTypeName_Find = "管道设施"
					k1 = dada_t.Tables(0).Select("ReportTypeName='" & ReportTypeName_Find & "'").GetUpperBound(0)
					For Each the_button As LCJK_Button In the_LCJK_Button
						If the_button IsNot Nothing Then
							If the_button.Button.Content = "管道设施" Then
								If k1 = -1 Then
									k1 = 0
								Else
									'检测单位的总数
									k1 += 1
								End If
								the_button.number.Text = k1.ToString
							End If
						End If
					Next
					'//////////////////////////////////////////////////////////////////////////////
					'金属塔体
					ReportTypeName_Find = "金属塔体"
					k1 = dada_t.Tables(0).Select("ReportTypeName='" & ReportTypeName_Find & "'").GetUpperBound(0)
					For Each the_button As LCJK_Button In the_LCJK_Button
						If the_button IsNot Nothing Then
							If the_button.Button.Content = "金属塔体" Then
								If k1 = -1 Then
									k1 = 0
								Else
									'检测单位的总数
									k1 += 1
								End If
								the_button.number.Text = k1.ToString
							End If
						End If
					Next
					'//////////////////////////////////////////////////////////////////////////////
					'通用类
					ReportTypeName_Find = "通用类"
					' ReportTypeName_Find is overwritten by each block, so when this path finishes
					' it holds the last type name, 通用类. Any later reader of that field sees this
					' value, not the one from the filtered path.
					k1 = dada_t.Tables(0).Select("ReportTypeName='" & ReportTypeName_Find & "'").GetUpperBound(0)
					For Each the_button As LCJK_Button In the_LCJK_Button
						If the_button IsNot Nothing Then
							If the_button.Button.Content = "通用类" Then
								If k1 = -1 Then
									k1 = 0
								Else
									'检测单位的总数
									k1 += 1
								End If
								the_button.number.Text = k1.ToString
							End If
						End If
					Next

				End If

			End If

		Catch ex As Exception
			' The cursor is set back to the arrow only on failure. On success this method leaves
			' the cursor as it found it.
			Me.Cursor = System.Windows.Input.Cursors.Arrow
			' The error text is shown in a critical, OK-only message box titled with
			' SoftWare_Name. The exception is not rethrown, so the caller sees a normal return
			' even when some buttons were not updated.
			MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, SoftWare_Name)
		End Try
	End Sub
End Class
