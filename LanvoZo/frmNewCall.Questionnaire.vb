' Builds the questionnaire and milestone editors for one call type. In edit mode it first loads
' the call's saved inspection answers and progress records into dtCurrentInspection and
' dtCurrentProgress. It then filters the code, question and milestone tables cached on
' frmStatusMap down to the chosen code into dtInspectionResults and dtMilestoneResults. Each
' question row becomes a panel whose input control depends on QuestionType and is pre-filled from
' the saved answers. Each milestone row becomes a panel with a pinned date picker, a clock button
' wired to nowClick and an author label.
Imports System.Data.SqlClient

Partial Public Class frmNewCall
	Inherits System.Windows.Forms.Form

	''' <summary>
	''' Rebuilds the question and milestone panels for one call type. Any exception is shown, and
	''' it then skips enabling the four panels at the end.
	''' </summary>
	Public Sub refreshinfo(ByVal _CodeType As Guid, ByVal _CallRow As DataGridViewRow)
		Try

			' Saved data is fetched only when editing with a grid row. Otherwise
			' dtCurrentInspection and dtCurrentProgress keep whatever they already held, and the
			' pre-fill loops below read them as they are.
			If EditMode And _CallRow IsNot Nothing Then

				'Get Existing Inspection
				Dim strSQL As String = "Select Logs_InspectionsFromDispatches.*, Logs_InspectionsFromDispatches_Details.* FROM  [PulseDB].[dbo].Logs_InspectionsFromDispatches INNER JOIN [PulseDB].[dbo].Logs_InspectionsFromDispatches_Details ON Logs_InspectionsFromDispatches.ID = Logs_InspectionsFromDispatches_Details.InspectionID Where LinkID=@CallLogID and SiteID=@SiteID"
				' Each query has its own Try, so a failed inspection query is shown and the
				' progress query and panel building still run.
				Try
					' The command is created without a connection and handed whole to
					' Lanvodex.GetRemoteDataset. SiteID and ID come from the grid row's bound
					' item.
					Dim cmd As New SqlCommand(strSQL, Nothing)
					cmd.Parameters.AddWithValue("@SiteID", _CallRow.DataBoundItem("SiteID"))
					cmd.Parameters.AddWithValue("@CallLogID", _CallRow.DataBoundItem("ID"))

					Dim dsInspection As DataSet = Lanvodex.GetRemoteDataset(cmd)
					If dsInspection IsNot Nothing Then
						' The inner join gives one row per saved answer, carrying the QuestionID
						' and ResponseText columns matched against question panels below.
						dtCurrentInspection = dsInspection.Tables(0)
					End If
				Catch ex As Exception
					MsgBox(ex.Message)
				End Try

				Try
					Dim strSQL2 As String = "SELECT  Logs_ProgressFromDispatches.* FROM [PulseDB].[dbo].Logs_ProgressFromDispatches where CallLogID=@CallLogID and SiteID=@SiteID"
					Dim cmd2 As New SqlCommand(strSQL2, Nothing)
					cmd2.Parameters.AddWithValue("@SiteID", _CallRow.DataBoundItem("SiteID"))
					cmd2.Parameters.AddWithValue("@CallLogID", _CallRow.DataBoundItem("ID"))

					Dim dsProgress As DataSet = Lanvodex.GetRemoteDataset(cmd2)
					If dsProgress IsNot Nothing Then
						' The progress table is taken only when exactly one table comes back.
						If dsProgress.Tables.Count = 1 Then
							dtCurrentProgress = dsProgress.Tables(0)
						End If
					End If
				Catch ex As Exception
					MsgBox(ex.Message)
				End Try
			End If


			' Old panels are disposed and removed so that a repeat refresh does not stack a second set.
			For Each oldPanel As Control In FlowLayoutPanelMilestones.Controls.Cast(Of Control).Concat(FlowLayoutPanelQuestions.Controls.Cast(Of Control)).ToArray
				' ToArray snapshots both collections before disposing. Disposing a child removes
				' it from its parent's Controls, which would otherwise change the collection while
				' it is being enumerated.
				oldPanel.Dispose()
			Next
			FlowLayoutPanelMilestones.Controls.Clear()
			FlowLayoutPanelQuestions.Controls.Clear()

			If frmStatusMap.cachedInspections IsNot Nothing Then
				' Clone copies only the columns, not the rows, so the result tables share the
				' cached schema and are filled by ImportRow below.
				dtInspectionResults = frmStatusMap.cachedInspections.Clone
			End If
			If frmStatusMap.cachedMilestones IsNot Nothing Then
				dtMilestoneResults = frmStatusMap.cachedMilestones.Clone
			End If

			'Get MilestoneID
			Dim trackingguid As Guid
			Dim inspectionguid As Guid
			' Matching compares GUID strings, and the first matching code row wins. If no row
			' matches, neither panel's Tag is updated. A DispatcherProgressTrackingNumber or
			' DispatcherInspectionNumber that is not a valid GUID string makes New Guid throw into
			' the outer Catch.
			For Each drCodes As DataRow In frmStatusMap.cachedCodes.Rows
				If drCodes("ID").ToString = _CodeType.ToString Then
					trackingguid = New Guid(drCodes("DispatcherProgressTrackingNumber").ToString)
					FlowLayoutPanelMilestones.Tag = trackingguid
					inspectionguid = New Guid(drCodes("DispatcherInspectionNumber").ToString)
					FlowLayoutPanelQuestions.Tag = inspectionguid

					Exit For
				End If
			Next

			'Get all the Milestones for this Code
			dtMilestoneResults.Clear()
			' Clearing matters when a cached table is Nothing and the clone was skipped. In that
			' case a table left from an earlier refresh is emptied rather than reused.
			dtInspectionResults.Clear()
			If frmStatusMap.cachedMilestones IsNot Nothing Then
				For Each drMilestone As DataRow In frmStatusMap.cachedMilestones.Rows
					If drMilestone("ProgressID").ToString = trackingguid.ToString Then
						' ImportRow copies the row's values into the cloned table, leaving the
						' cached row untouched.
						dtMilestoneResults.ImportRow(drMilestone)
					End If
				Next
			End If

			'Get all the Inspection Data for this Code
			If frmStatusMap.cachedInspections IsNot Nothing Then
				For Each drQuestion As DataRow In frmStatusMap.cachedInspections.Rows
					If drQuestion("InspectionID").ToString = inspectionguid.ToString Then
						dtInspectionResults.ImportRow(drQuestion)
					End If
				Next
			End If

			' Each question panel keeps the question ID in Tag, the Optional flag in
			' AccessibleDefaultActionDescription and the type code in AccessibleDescription.
			For Each drQuestion As DataRow In dtInspectionResults.Rows
				Dim panel As New Panel
				panel.Dock = DockStyle.Top
				panel.Tag = drQuestion("ID")
				panel.AccessibleDefaultActionDescription = drQuestion("Optional")
				panel.AccessibleDescription = drQuestion("QuestionType").ToString
				Dim Label As New Windows.Forms.Label
				Label.Text = drQuestion("QuestionTitle")
				Label.Dock = DockStyle.Top
				Label.Font = New System.Drawing.Font("Segoe UI", 8.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
				Label.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
				Label.Location = New Point(0, 0)
				Label.Size = New System.Drawing.Size(316, 21)
				Label.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
				' An Optional value of 0 gives the title a salmon background and right-aligns its
				' image.
				If drQuestion("Optional") = 0 Then
					Label.BackColor = Color.LightSalmon
					Label.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
				End If

				' Types 0 and 11 get a plain text box and 12 a masked one. Type 1 gets a
				' drop-down, 8 and 9 a number box, and 14 a checked list. Types 13 and 15 get
				' buttons. Any other type hits Continue For, so no panel is added for it.
				Select Case drQuestion("QuestionType")
					Case 0, 11, 12
						Dim TextBox As System.Windows.Forms.Control
						If drQuestion("QuestionType") = 0 Or drQuestion("QuestionType") = 11 Then
							TextBox = New Forms.TextBox
						Else
							TextBox = New MaskedTextBox
							' In this mask, 9 is an optional digit and 0 a required one. Typing
							' 5551234567 shows (555) 123-4567.
							DirectCast(TextBox, MaskedTextBox).Mask = "(999) 000-0000"
						End If
						TextBox.Dock = DockStyle.Top
						TextBox.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
						TextBox.Location = New Point(0, 21)
						TextBox.Size = New System.Drawing.Size(316, 23)
						If dtCurrentInspection IsNot Nothing Then
							For Each drSaved As DataRow In dtCurrentInspection.Rows
								' A saved answer belongs to this question when its QuestionID
								' string equals the panel's Tag. Only the first such row is used.
								If panel.Tag.ToString = drSaved("QuestionID").ToString Then
									TextBox.Text = drSaved("ResponseText")
									Exit For
								End If
							Next
						End If
						panel.Size = New System.Drawing.Size(316, 55)
						panel.Controls.Add(TextBox)

					Case 1
						Dim cboList As New ComboBox
						cboList.DropDownStyle = ComboBoxStyle.DropDownList
						cboList.Dock = DockStyle.Top
						cboList.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
						cboList.Location = New Point(0, 21)
						cboList.Size = New System.Drawing.Size(316, 23)
						' The answer list is split on "~". For example, "Yes~No~N/A" gives three
						' items, and an empty AnswerList gives one empty item.
						Dim arr As String() = drQuestion("AnswerList").ToString().Split("~"c)
						For Each I As String In arr
							cboList.Items.Add(I)
						Next
						If dtCurrentInspection IsNot Nothing Then
							For Each drSaved As DataRow In dtCurrentInspection.Rows
								If panel.Tag.ToString = drSaved("QuestionID").ToString Then
									' With DropDownList style, setting Text selects an item only
									' when it matches one of the listed answers.
									cboList.Text = drSaved("ResponseText")
									Exit For
								End If
							Next
						End If
						panel.Size = New System.Drawing.Size(316, 55)
						panel.Controls.Add(cboList)

					Case 8, 9
						Dim numbox As New NumericUpDown
						numbox.Dock = DockStyle.Top
						numbox.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
						numbox.Location = New Point(0, 21)
						numbox.Size = New System.Drawing.Size(316, 23)
						' The range comes from ValueMinimum and ValueMaximum when present and not
						' null. Otherwise it defaults to 0 through 999.
						If dtInspectionResults.Columns.Contains("ValueMinimum") Then
							If Not drQuestion("ValueMinimum") Is DBNull.Value Then
								numbox.Minimum = CDec(drQuestion("ValueMinimum"))
							Else
								numbox.Minimum = 0
							End If
						Else
							numbox.Minimum = 0
						End If
						If dtInspectionResults.Columns.Contains("ValueMinimum") Then
							If Not drQuestion("ValueMaximum") Is DBNull.Value Then
								numbox.Maximum = CDec(drQuestion("ValueMaximum"))
							Else
								numbox.Maximum = 999
							End If
						Else
							numbox.Maximum = 999
						End If
						' Type 8 shows whole numbers; type 9 shows two decimal places.
						If drQuestion("QuestionType") = 8 Then
							numbox.DecimalPlaces = 0
						End If
						If drQuestion("QuestionType") = 9 Then
							numbox.DecimalPlaces = 2
						End If

						If dtCurrentInspection IsNot Nothing Then
							For Each drSaved As DataRow In dtCurrentInspection.Rows
								If panel.Tag.ToString = drSaved("QuestionID").ToString Then
									' Value is set only after Minimum and Maximum. A saved
									' response outside that range is brought to its nearer bound;
									' text that is not a number leaves the box at its minimum.
									Dim savedNumber As Decimal
									' For example, with a range of 0 to 999, a saved "1200" shows
									' 999 and "-5" shows 0.
									If Decimal.TryParse(drSaved("ResponseText").ToString, savedNumber) Then numbox.Value = Math.Min(Math.Max(savedNumber, numbox.Minimum), numbox.Maximum)
									Exit For
								End If
							Next
						End If
						panel.Size = New System.Drawing.Size(316, 55)
						panel.Controls.Add(numbox)

					Case 14
						Dim checkedList As New CheckedListBox
						checkedList.Dock = DockStyle.Top
						checkedList.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
						checkedList.Location = New Point(0, 21)
						checkedList.Size = New System.Drawing.Size(316, 76)
						checkedList.CheckOnClick = True
						Dim arr As String() = drQuestion("AnswerList").ToString().Split("~"c)
						For Each I As String In arr
							checkedList.Items.Add(I)
						Next
						If dtCurrentInspection IsNot Nothing Then
							For Each drSaved As DataRow In dtCurrentInspection.Rows
								If panel.Tag.ToString = drSaved("QuestionID").ToString Then
									' Saved multi-choice answers are comma-separated. Each piece
									' is trimmed, and the item is checked only if it exactly
									' equals an item's text. For example, "Red, Blue" checks Red
									' and Blue and ignores any piece not in the list.
									For Each I As String In drSaved("ResponseText").ToString.Split(","c)
										If checkedList.Items.Contains(I.Trim) Then checkedList.SetItemChecked(checkedList.Items.IndexOf(I.Trim), True)
									Next
									Exit For
								End If
							Next
						End If

						panel.Size = New System.Drawing.Size(316, 106)
						panel.Controls.Add(checkedList)

					Case 13
						Dim btnContact As New Windows.Forms.Button
						btnContact.Dock = DockStyle.Top
						btnContact.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
						btnContact.Location = New Point(0, 21)
						btnContact.Size = New System.Drawing.Size(316, 50)
						btnContact.Text = "Enter Contact Details"
						' The button carries the question's AnswerList in Tag and the saved
						' response text, or an empty string when none exists, in
						' AccessibleDescription.
						btnContact.Tag = drQuestion("AnswerList")
						btnContact.AccessibleDescription = ""
						'Add in the record ID
						If dtCurrentInspection IsNot Nothing Then
							For Each drSaved As DataRow In dtCurrentInspection.Rows
								If panel.Tag.ToString = drSaved("QuestionID").ToString Then
									btnContact.AccessibleDescription = drSaved("ResponseText")
									Exit For
								End If
							Next
						End If
						AddHandler btnContact.Click, AddressOf contactDetailsClick
						panel.Size = New System.Drawing.Size(316, 60)
						panel.Controls.Add(btnContact)

					Case 15
						Dim btnVehicle As New Windows.Forms.Button
						btnVehicle.Dock = DockStyle.Top
						btnVehicle.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
						btnVehicle.Location = New Point(0, 21)
						btnVehicle.Size = New System.Drawing.Size(316, 50)
						btnVehicle.Text = "Enter Vehicle Details"
						' Follows the contact button's pattern: AnswerList in Tag, saved response
						' in AccessibleDescription, click routed to vehicleDetailsClick.
						btnVehicle.Tag = drQuestion("AnswerList")
						btnVehicle.AccessibleDescription = ""
						'Add in the record ID
						If dtCurrentInspection IsNot Nothing Then
							For Each drSaved As DataRow In dtCurrentInspection.Rows
								If panel.Tag.ToString = drSaved("QuestionID").ToString Then
									btnVehicle.AccessibleDescription = drSaved("ResponseText")
									Exit For
								End If
							Next
						End If
						AddHandler btnVehicle.Click, AddressOf vehicleDetailsClick
						panel.Size = New System.Drawing.Size(316, 60)
						panel.Controls.Add(btnVehicle)

					Case Else
						Continue For
				End Select


				' The label is added after the input control. Controls docked Top are laid out in
				' reverse order of addition, so the label appears above the input.
				panel.Controls.Add(Label)

				FlowLayoutPanelQuestions.Controls.Add(panel)
			Next

			' Each milestone panel keeps the milestone ID in Tag, StageOptional in
			' AccessibleDefaultActionDescription and StageName in AccessibleDescription.
			For Each drMilestone As DataRow In dtMilestoneResults.Rows
				Dim panel As New Panel
				panel.Size = New System.Drawing.Size(200, 71)
				panel.Dock = DockStyle.Top
				panel.Tag = drMilestone("ID")
				panel.AccessibleDefaultActionDescription = drMilestone("StageOptional")
				panel.AccessibleDescription = drMilestone("StageName").ToString
				panel.Location = New System.Drawing.Point(0, 38)

				Dim Label As New Windows.Forms.Label
				Label.Text = drMilestone("StageName")
				Label.Dock = DockStyle.Top
				Label.Font = New System.Drawing.Font("Segoe UI", 8.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
				Label.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
				Label.Location = New Point(0, 0)
				Label.Size = New System.Drawing.Size(200, 16)
				Label.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
				' A StageOptional of 0 marks the stage with a tomato background and a warning
				' image on the right.
				If drMilestone("StageOptional") = 0 Then
					Label.BackColor = Color.Tomato
					Label.Image = My.Resources._184_warning
					Label.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
				End If

				' The picker starts hidden and disabled with a blank format. It becomes visible
				' only when a saved progress row is found for this stage.
				Dim dpTimeTaken As New DateTimePicker
				dpTimeTaken.Dock = DockStyle.Fill
				dpTimeTaken.Font = New System.Drawing.Font("Segoe UI", 8.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
				dpTimeTaken.Location = New Point(0, 0)
				dpTimeTaken.Size = New System.Drawing.Size(200, 22)
				dpTimeTaken.Location = New System.Drawing.Point(12, 30)
				dpTimeTaken.Format = DateTimePickerFormat.Custom
				dpTimeTaken.CustomFormat = ""
				dpTimeTaken.Enabled = False
				dpTimeTaken.ShowCheckBox = False
				dpTimeTaken.ShowUpDown = False
				dpTimeTaken.Visible = False

				Dim btnNow As New Button
				btnNow.Image = My.Resources._11_clock
				btnNow.Location = New System.Drawing.Point(164, 38)
				btnNow.Size = New System.Drawing.Size(36, 31)
				btnNow.Text = ""
				btnNow.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
				btnNow.UseVisualStyleBackColor = True
				' The clock button is wired to nowClick and is disabled below once a saved time
				' exists for the stage.
				AddHandler btnNow.Click, AddressOf nowClick

				Dim lblTimeStamp As New Label
				lblTimeStamp.Visible = False
				lblTimeStamp.Dock = DockStyle.Bottom
				lblTimeStamp.Font = New Font("Segoe UI", 8.0!, FontStyle.Bold, GraphicsUnit.Point, CType(0, Byte))
				lblTimeStamp.ImageAlign = ContentAlignment.MiddleLeft
				lblTimeStamp.Location = New Point(0, 38)
				lblTimeStamp.Size = New System.Drawing.Size(162, 31)
				lblTimeStamp.TextAlign = ContentAlignment.MiddleCenter
				lblTimeStamp.ForeColor = System.Drawing.Color.DarkGreen
				If dtCurrentProgress IsNot Nothing Then
					For Each drSaved As DataRow In dtCurrentProgress.Rows
						' Saved progress is matched by stage name, not by ID, so stages sharing a
						' name all show the first matching saved row.
						If Label.Text = drSaved("StageName").ToString Then
							' Value is set before MinDate and MaxDate are both set to the same
							' time. This pins the picker to the stored instant. The raw
							' AuthoredDate is kept in the picker's Tag.
							Dim ourLocalTime As Date = ReturnDTAsREALLocalTime(drSaved("AuthoredDate"))
							dpTimeTaken.Value = ourLocalTime
							dpTimeTaken.CustomFormat = "MM'/'dd'/'yyyy hh':'mm':'ss tt"
							dpTimeTaken.MinDate = ourLocalTime
							dpTimeTaken.MaxDate = ourLocalTime
							dpTimeTaken.Visible = True
							dpTimeTaken.Tag = drSaved("AuthoredDate")
							lblTimeStamp.Visible = True
							' The label reads "user/device". The user name is resolved through the
							' open frmStatusMap instance; if none is open, the lookup throws and
							' the outer Catch shows the message.
							lblTimeStamp.Text = DirectCast(My.Application.OpenForms("frmStatusMap"), frmStatusMap).lookupUsername(drSaved("AuthorID").ToString) & "/" & drSaved("DeviceDescription")

							lblTimeStamp.Tag = drSaved("AuthorID").ToString
							' A recorded stage stores its author ID in the label's Tag and "1" in
							' its AccessibleDescription.
							lblTimeStamp.AccessibleDescription = "1"

							btnNow.Enabled = False

							Exit For
						End If
					Next
				End If

				' The fill-docked picker is added first, so the Top label and Bottom timestamp
				' label, added later, are laid out before it and it takes the remaining space. The
				' clock button has no Dock and sits at its fixed location.
				panel.Controls.Add(dpTimeTaken)
				panel.Controls.Add(btnNow)
				panel.Controls.Add(Label)
				panel.Controls.Add(lblTimeStamp)

				FlowLayoutPanelMilestones.Controls.Add(panel)
			Next

			' Errors caught by the two inner query blocks do not stop this step; only an exception
			' reaching the outer Catch does.
			PanelAssignees.Enabled = True
			PanelCaller.Enabled = True
			PanelDispatcher.Enabled = True
			PanelNotes.Enabled = True

		Catch ex As Exception
			MsgBox(ex.Message)
		End Try

	End Sub


End Class
