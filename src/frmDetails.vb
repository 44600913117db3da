' Shows a master and a slave appointment side by side in a list view, one row per field, and lets
' the user copy fields between them before accepting. InitializeForm builds the rows and copies
' gcitMasterAppt and gcitSlaveAppt into two shadow items. The copy buttons change only those
' shadows; UpdateColumn then redraws a column, and UpdateIcons flags the rows whose two columns
' differ. Only OK writes the shadows back to the globals and sets the Modified flags, while Cancel
' clears the flags. InitializeForm must run before any handler, since the shadows, rows and body
' texts all come from it.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports CalSyncProperties.Properties
Friend Class frmDetails
	
	' Constants
	Const CLASS_NAME As String = "FRM_DETAILS"
	
	' Form level variables
	Dim mbMasterModified As Boolean
	Dim mbSlaveModified As Boolean
	''' <summary>
	''' Full Description of the master (slot 0) and slave (slot 1) shadow. The list shows only the
	''' first line, so UpdateIcons and the viewer use these instead.
	''' </summary>
	Dim mstrBodyText(1) As String
	Dim mintCount As Integer
	Dim bTwoItems As Boolean ' true if checking changes between two items
	
	' Shadow information which can be updated
	Private mcitMasterShadow As CalBase.CItem
	''' <summary>
	''' Working copies of the two global appointments. The copy buttons edit only these, and
	''' cmdOK_Click alone copies them back.
	''' </summary>
	Private mcitSlaveShadow As CalBase.CItem
	
	''' <summary>
	''' Texts captured by lvwAppts_Click for the row just clicked and handed to frmItemDetails on
	''' double-click; only slots 0 and 1 are used.
	''' </summary>
	Private showtext(2) As String
	''' <summary>
	''' Row that a double-click should open: 0 for subject, 1 for body, -1 for none. It is reset to
	''' -1 after every double-click.
	''' </summary>
	Private lvwApptsdblClick As Integer

	Public ReadOnly Property MasterModified() As Boolean
		Get
			MasterModified = mbMasterModified
		End Get
	End Property
	
	Public ReadOnly Property SlaveModified() As Boolean
		Get
			SlaveModified = mbSlaveModified
		End Get
	End Property
	
	''' <summary>
	''' Copies only the fields whose rows are selected from one shadow to the other; bToMaster True
	''' means slave into master. Rows are found by the keys InitializeForm gave them, and attendees
	''' pass through CopyAttendees instead of being assigned directly.
	''' </summary>
	Private Sub CopySelectedFields(ByVal bToMaster As Boolean)
		
		Dim lReadObject As CalBase.CItem
		Dim lWriteObject As CalBase.CItem
		Dim litem As ListView.ListViewItemCollection
		
		If bToMaster Then
			lReadObject = mcitSlaveShadow
			lWriteObject = mcitMasterShadow
		Else
			lReadObject = mcitMasterShadow
			lWriteObject = mcitSlaveShadow
		End If
		litem = lvwAppts.Items
		If litem.Item("Subject").Selected Then lWriteObject.Subject = lReadObject.Subject
		If litem.Item("Description").Selected Then lWriteObject.Description = lReadObject.Description
		If bToMaster Then
			mstrBodyText(0) = mstrBodyText(1)
		Else
			mstrBodyText(1) = mstrBodyText(0)
		End If
		If litem.Item("StartDate").Selected Then lWriteObject.StartDate = lReadObject.StartDate
		If litem.Item("EndDate").Selected Then lWriteObject.EndDate = lReadObject.EndDate
		If litem.Item("Location").Selected Then lWriteObject.Location = lReadObject.Location
		If litem.Item("Transparency").Selected Then lWriteObject.Transparency = lReadObject.Transparency
		If litem.Item("Classification").Selected Then lWriteObject.Classification = lReadObject.Classification
		If litem.Item("Attendees").Selected Then lWriteObject.Attendees = CopyAttendees(lReadObject.Attendees)
		If litem.Item("UPAllDayEvent").Selected Then lWriteObject.UserProperties("AllDayEvent").Value = lReadObject.UserProperties("AllDayEvent").Value
		If litem.Item("UPApptType").Selected Then lWriteObject.UserProperties("AppointmentType").Value = lReadObject.UserProperties("AppointmentType").Value
		If litem.Item("UPReadOnly").Selected Then lWriteObject.UserProperties("ReadOnly").Value = lReadObject.UserProperties("ReadOnly").Value
		litem = Nothing
		' Redraws only the written column and re-checks icons only for the selected rows, so other
		' rows keep their previous mark.
		UpdateColumn(bToMaster, False)
		
	End Sub
	
	Private Sub EnableOKButton()
		
		' OK is enabled only once the two shadows compare as elEqual, so after a partial copy the
		' user cannot accept while differences remain.
		EnableOKButton(CompareAppts(mcitMasterShadow, mcitSlaveShadow, False) = enuEqualityLevel.elEqual)
		
	End Sub
	
	Private Sub EnableOKButton(ByRef bEnable As Boolean)
		
		cmdOK.Enabled = bEnable
		
	End Sub
	
	''' <summary>
	''' Writes one shadow's fields into its column. The direction constant serves as the sub-item
	''' column index, and Index - 1 selects the matching mstrBodyText slot.
	''' </summary>
	Private Sub UpdateColumn(ByVal bToMaster As Boolean, ByVal bAll As Boolean, Optional ByRef bUpdateIcons As Boolean = True)
		
		' Any field that raises an error is skipped, and the remaining fields are still written.
		On Error Resume Next
		
		Dim Index As Short
		Dim cit As CalBase.CItem
		Dim litem As ListView.ListViewItemCollection
		
		If bToMaster Then
			Index = csyncDirectionL2R
			cit = mcitMasterShadow
		Else
			Index = csyncDirectionR2L
			cit = mcitSlaveShadow
		End If
		' Leaves the column untouched if the shadow has not been created yet.
		If cit Is Nothing Then Exit Sub
		litem = lvwAppts.Items
		litem.Item("Subject").SubItems.Item(Index).Text = cit.Subject
		' Only the text before the first carriage return is shown, while the full body is kept in
		' mstrBodyText.
		litem.Item("Description").SubItems.Item(Index).Text = first_line(cit.Description)
		mstrBodyText(Index - 1) = cit.Description
		mintCount = mintCount + 1
		litem.Item("StartDate").SubItems.Item(Index).Text = cit.StartDate
		litem.Item("EndDate").SubItems.Item(Index).Text = cit.EndDate
		litem.Item("Location").SubItems.Item(Index).Text = cit.Location
		litem.Item("Transparency").SubItems.Item(Index).Text = cit.Transparency
		litem.Item("Classification").SubItems.Item(Index).Text = GetClassificationName(cit.Classification)
		litem.Item("Attendees").SubItems.Item(Index).Text = GetAttendeesName(cit.Attendees)
		litem.Item("UPAllDayEvent").SubItems.Item(Index).Text = GetTextForBool(cit.UserProperties("AllDayEvent").BooleanValue)
		litem.Item("UPApptType").SubItems.Item(Index).Text = cit.UserProperties("AppointmentType").StringValue
		litem.Item("UPReadOnly").SubItems.Item(Index).Text = GetTextForBool(cit.UserProperties("ReadOnly").BooleanValue)
		litem.Item("LastModified").SubItems.Item(Index).Text = cit.LastModified
		
		litem = Nothing
		' Icons can be skipped while the other column is still unfilled, because comparing against
		' blank cells would flag every row.
		If bUpdateIcons Then UpdateIcons(bAll)
		
	End Sub
	
	''' <summary>
	''' Marks each row whose master and slave values differ with the "exclam" image. Each copy
	''' direction is enabled only if some difference remains and gcspDirection does not exclude that
	''' direction. With bAll False only selected rows are re-checked, and an unselected row that is
	''' still marked counts as a difference.
	''' </summary>
	Private Sub UpdateIcons(ByVal bAll As Boolean)
		
		Dim lvwItem As ListViewItem
		Dim itemcount As Integer
		Dim Index As Integer
		Dim bDiff As Boolean
		
		' With a single appointment there is nothing to compare, so the icons and buttons are left
		' as they are.
		If Not bTwoItems Then Exit Sub
		
		bDiff = False
		With lvwAppts
			itemcount = .Items.Count
			
			' Stops two rows short of the end, so the separator row and LastModified are never
			' compared and always end up blank.
			For Index = 0 To itemcount - 3
				lvwItem = .Items.Item(Index)
				If lvwItem.Selected Or bAll Then
					' Row 1 is Description, whose cells show only first lines, so the full bodies
					' are compared. For example, "Lunch" & vbCr & "A" and "Lunch" & vbCr & "B"
					' display alike but are still flagged.
					If Index = 1 Then
						If mstrBodyText(0) <> mstrBodyText(1) Then
							
							lvwItem.ImageKey = "exclam"
							bDiff = True
						Else
							lvwItem.ImageKey = ""
						End If
					Else
						If lvwItem.SubItems(1).Text <> lvwItem.SubItems(2).Text Then
							
							lvwItem.ImageKey = "exclam"
							bDiff = True
						Else
							lvwItem.ImageKey = ""
						End If
					End If
				Else
					If lvwItem.ImageKey = "exclam" Then bDiff = True
				End If
			Next Index
			.Items.Item(itemcount - 2).ImageKey = ""
			.Items.Item(itemcount - 1).ImageKey = ""
		End With
		
		
		' Left-to-right copies are offered unless the sync runs only right to left; the
		' right-to-left buttons below follow the same rule mirrored.
		cmdLRAll.Enabled = (bDiff And (gcspDirection <> csyncDirectionR2L))
		
		cmdLRSingle.Enabled = (bDiff And (gcspDirection <> csyncDirectionR2L))
		
		cmdRLAll.Enabled = (bDiff And (gcspDirection <> csyncDirectionL2R))
		cmdRLSingle.Enabled = (bDiff And (gcspDirection <> csyncDirectionL2R))
		
	End Sub
	
	''' <summary>
	''' Clears both flags so no change is reported; the shadows are dropped and the global
	''' appointments stay untouched.
	''' </summary>
	Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
		
		mbMasterModified = False
		mbSlaveModified = False
		Me.Hide()
		
	End Sub
	
	Private Sub cmdHelp_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdHelp.Click
		CalBase.utils.ShowHelpFile(Me, CalBase.ErrorHandler.sapText(1150))
	End Sub
	
	Private Sub cmdLRAll_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdLRAll.Click
		
		' Copies the whole master shadow onto the slave shadow and mirrors the body text. It then
		' redraws the slave column with every icon and enables OK directly, since both sides now
		' match.
		CopyAppt(mcitMasterShadow, mcitSlaveShadow, False)
		mstrBodyText(1) = mstrBodyText(0)
		UpdateColumn(False, True, True)
		EnableOKButton(True)
		
	End Sub
	
	Private Sub cmdLRSingle_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdLRSingle.Click
		
		CopySelectedFields(False)
		EnableOKButton()
		
	End Sub
	
	Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click
		
		' A flag is set when the shadow compares as more than elEqual against the original it was
		' copied from.
		mbMasterModified = (CompareAppts(mcitMasterShadow, gcitMasterAppt, False) > enuEqualityLevel.elEqual)
		mbSlaveModified = (CompareAppts(mcitSlaveShadow, gcitSlaveAppt, False) > enuEqualityLevel.elEqual)
		
		' The shadows are written back only when both items exist, and both are written together;
		' with one item the flags are still set.
		If bTwoItems Then
			If mbMasterModified Or mbSlaveModified Then
				CopyAppt(mcitMasterShadow, gcitMasterAppt, True)
				CopyAppt(mcitSlaveShadow, gcitSlaveAppt, True)
			End If
		End If
		
		Me.Hide()
		
	End Sub
	
	Private Sub cmdRLAll_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdRLAll.Click
		
		CopyAppt(mcitSlaveShadow, mcitMasterShadow, False)
		mstrBodyText(0) = mstrBodyText(1)
		UpdateColumn(True, True, True)
		EnableOKButton(True)
		
	End Sub
	
	Private Sub cmdRLSingle_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdRLSingle.Click
		
		CopySelectedFields(True)
		EnableOKButton()
		
	End Sub
	
	''' <summary>
	''' Builds the columns and rows, makes fresh shadows from the global appointments and sizes the
	''' columns. The copy and OK buttons are shown only when both items exist and gcspDirection is
	''' csyncDirectionBoth.
	''' </summary>
	Private Sub InitializeForm()
		
		Dim bEnabled As Boolean
		Dim iCaptionName As Integer
		Dim strEmptyStrings() As String
		
		' No row is chosen yet, so a double-click before any click opens nothing.
		lvwApptsdblClick = -1
		mstrBodyText(0) = ""
		mstrBodyText(1) = ""
		mintCount = 0
		
		On Error GoTo ExpectedErrorHandler
		
		CalBase.utils.Log("entering", CLASS_NAME, "InitializeForm")
		
		' With neither appointment there is nothing to show, so the error is reported and the form
		' is left unpopulated.
		If gcitMasterAppt Is Nothing AndAlso gcitSlaveAppt Is Nothing Then
			
			CalBase.ErrorHandler.sapError(CLASS_NAME, "InitializeForm", Nothing, Nothing, False, Nothing, False)
			
			Exit Sub
			
		End If
		
		bTwoItems = True
		If gcitMasterAppt Is Nothing OrElse gcitSlaveAppt Is Nothing Then
			
			bTwoItems = False
			
		End If
		
		Me.Text = ExLoadResString(TXT_FORM_DETAILS_CAPTION)
		
		cmdOK.Text = ExLoadResString(TXT_FORM_DETAILS_BUTTON_OK)
		
		cmdHelp.Text = ExLoadResString(TXT_FORM_DETAILS_BUTTON_HELP)
		
		With lvwAppts.Columns
			.Clear()
			.Add(ExLoadResString(TXT_FORM_DETAILS_LVW_COL1))
			.Add(ExLoadResString(TXT_FORM_DETAILS_LVW_COL2))
			.Add(ExLoadResString(TXT_FORM_DETAILS_LVW_COL3))
		End With
		strEmptyStrings = New String() {"", ""}
		
		' Row order matters: Description must be index 1, and Dummy and LastModified must be the
		' last two, because UpdateIcons and lvwAppts_Click address rows by position. The keys are
		' what CopySelectedFields and UpdateColumn use, and the two empty sub-items create columns
		' 1 and 2.
		lvwAppts.Items.Add("Subject", ExLoadResString(TXT_FORM_DETAILS_FIELD_SUBJECT), 0).SubItems.AddRange(strEmptyStrings)
		lvwAppts.Items.Add("Description", ExLoadResString(TXT_FORM_DETAILS_FIELD_BODY), 0).SubItems.AddRange(strEmptyStrings)
		lvwAppts.Items.Add("StartDate", ExLoadResString(TXT_FORM_DETAILS_FIELD_STARTDATE), 0).SubItems.AddRange(strEmptyStrings)
		lvwAppts.Items.Add("EndDate", ExLoadResString(TXT_FORM_DETAILS_FIELD_ENDDATE), 0).SubItems.AddRange(strEmptyStrings)
		lvwAppts.Items.Add("Location", ExLoadResString(TXT_FORM_DETAILS_FIELD_LOCATION), 0).SubItems.AddRange(strEmptyStrings)
		lvwAppts.Items.Add("Transparency", ExLoadResString(TXT_FORM_DETAILS_FIELD_TRANSPARENCY), 0).SubItems.AddRange(strEmptyStrings)
		lvwAppts.Items.Add("Classification", ExLoadResString(TXT_FORM_DETAILS_FIELD_CLASSIFICATION), 0).SubItems.AddRange(strEmptyStrings)
		lvwAppts.Items.Add("Attendees", ExLoadResString(TXT_FORM_DETAILS_FIELD_ATTENDEES), 0).SubItems.AddRange(strEmptyStrings)
		lvwAppts.Items.Add("UPAllDayEvent", GetUPName("AllDayEvent"), 0).SubItems.AddRange(strEmptyStrings)
		lvwAppts.Items.Add("UPApptType", GetUPName("AppointmentType"), 0).SubItems.AddRange(strEmptyStrings)
		lvwAppts.Items.Add("UPReadOnly", GetUPName("ReadOnly"), 0).SubItems.AddRange(strEmptyStrings)
		lvwAppts.Items.Add("Dummy", "_________________________", 0).SubItems.AddRange(strEmptyStrings)
		lvwAppts.Items.Add("LastModified", ExLoadResString(TXT_FORM_DETAILS_FIELD_LASTMODIFIED), 0).SubItems.AddRange(strEmptyStrings)
		
		If bTwoItems Then
			iCaptionName = TXT_FORM_DETAILS_CAPTION_BOTH
		Else
			If gcitMasterAppt Is Nothing Then
				iCaptionName = TXT_FORM_DETAILS_CAPTION_SM
			Else
				iCaptionName = TXT_FORM_DETAILS_CAPTION_MS
			End If
		End If
		
		Me.Text = ExLoadResString(iCaptionName)
		
		mcitMasterShadow = Nothing
		mcitSlaveShadow = Nothing
		mcitMasterShadow = New CalBase.CItem
		mcitSlaveShadow = New CalBase.CItem
		CopyAppt(gcitMasterAppt, mcitMasterShadow, True)
		CopyAppt(gcitSlaveAppt, mcitSlaveShadow, True)
		
		With lvwAppts
			.Columns.Item(0).Width = 180
			If bTwoItems Then .SmallImageList = imlDifferences
			If bTwoItems Then
				' The label column is 180 wide and the rest, less 4, is split evenly. For example,
				' a 600-wide list gives (600 - 180 - 4) / 2 = 208 per side, and with one item the
				' absent side gets width 0.
				.Columns.Item(1).Width = (.Width - .Columns.Item(0).Width - 4) / 2
				.Columns.Item(2).Width = .Columns.Item(1).Width
			Else
				If gcitSlaveAppt Is Nothing Then
					.Columns.Item(1).Width = .Width - .Columns.Item(0).Width - 4
					.Columns.Item(2).Width = 0
				Else
					.Columns.Item(1).Width = 0
					.Columns.Item(2).Width = .Width - .Columns.Item(0).Width - 4
				End If
			End If
		End With
		
		bEnabled = (bTwoItems And (gcspDirection = csyncDirectionBoth))
		
		cmdLRAll.Visible = bEnabled
		cmdLRSingle.Visible = bEnabled
		cmdRLAll.Visible = bEnabled
		cmdRLSingle.Visible = bEnabled
		
		If bEnabled Then
			cmdLRSingle.Image = LoadLocalResPicture(ICON_FORM_DETAILS_RIGHT1)
			cmdLRAll.Image = LoadLocalResPicture(ICON_FORM_DETAILS_RIGHT2)
			cmdRLSingle.Image = LoadLocalResPicture(ICON_FORM_DETAILS_LEFT1)
			cmdRLAll.Image = LoadLocalResPicture(ICON_FORM_DETAILS_LEFT2)
		End If
		
		cmdOK.Visible = bEnabled
		
		If bEnabled Then
			cmdCancel.Text = ExLoadResString(TXT_FORM_DETAILS_BUTTON_CANCEL)
		Else
			cmdCancel.Text = ExLoadResString(TXT_FORM_DETAILS_BUTTON_CLOSE)
		End If
		
		' The master column is filled first without icons, then the slave column with icons, so
		' the comparison sees both columns filled.
		UpdateColumn(True, True, False)
		UpdateColumn(False, True, True)
		EnableOKButton()
		
ExpectedExit: 
		CalBase.utils.Log("leaving", CLASS_NAME, "InitializeForm")
		
		Exit Sub
' Errors are reported and then routed through ExpectedExit, so the leaving entry is logged on both
' paths.
ExpectedErrorHandler: 
		
		CalBase.ErrorHandler.sapError(CLASS_NAME, "InitializeForm", Nothing, Nothing, False, Nothing, False)
		
		Resume ExpectedExit
		
	End Sub
	
	Private Sub lvwAppts_DoubleClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles lvwAppts.DoubleClick
		' Opens the viewer only when the last click picked the subject or body row, passing both
		' sides' text.
		Select Case Me.lvwApptsdblClick
			Case 0, 1
				Dim frm As frmItemDetails = Nothing
				Try
					frm = New frmItemDetails
					frm(0) = Me.showtext(0)
					frm(1) = Me.showtext(1)
					frm.ShowDialog()
				Finally
					If frm IsNot Nothing Then
						Try
							' Errors raised by Dispose are swallowed.
							frm.Dispose()
						Catch ex As Exception
						End Try
					End If
				End Try
		End Select
        Me.lvwApptsdblClick = -1
	End Sub
	
	Private Sub lvwAppts_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles lvwAppts.Click
		Dim fci As ListViewItem
		
		With Me.lvwAppts
			fci = .FocusedItem
			' Acts only on a single selection; any other row leaves showtext and the row index as
			' they were.
			Select Case .SelectedItems.Count
				Case 1
					Select Case fci.Index
						Case 0
							' subject
							Me.showtext(0) = fci.SubItems(1).Text
							' Subject takes the displayed cell text, whereas the body row below
							' takes the full text from mstrBodyText.
							Me.showtext(1) = fci.SubItems(2).Text
							Me.lvwApptsdblClick = fci.Index
						Case 1
							' body
							Me.showtext(0) = Me.mstrBodyText(0)
							Me.showtext(1) = Me.mstrBodyText(1)
							Me.lvwApptsdblClick = fci.Index
					End Select
			End Select
		End With
	End Sub
	
	''' <summary>
	''' Returns the text before the first carriage return, or the whole string if there is none; a
	''' lone line feed does not split it. For example, "Call" &amp; vbCrLf &amp; "Agenda" gives
	''' "Call", and an empty string gives an empty string.
	''' </summary>
	Private Function first_line(ByRef strIn As String) As String
		Dim s As String
		Dim idx As Integer
		
		s = strIn
		idx = InStr(1, strIn, Chr(13))
		If idx > 0 Then
			s = VB.Left(strIn, idx - 1)
		End If
		first_line = s
	End Function
End Class
