Option Strict Off
Option Explicit On
Imports CalSyncProperties.Properties
Friend Class frmConfirmations
	
	' Constants
	Const CLASS_NAME As String = "FRM_CONFIRMATIONS"
	
	''' <summary>
	''' One row of the list: its kind (gintType*), the caller's items it stands for (Nothing for a
	''' side it lacks), the action it came with and the action chosen now.
	''' </summary>
	Private Class clsRow
		Public Kind As Short
		Public Master As CalBase.CItem
		Public Slave As CalBase.CItem
		Public OriginalAction As Integer
		Public Action As Integer
	End Class
	
	Private Sub InitializeForm()
		
		Dim rowItem As clsRow
		Dim intAction As Integer
		
		On Error GoTo ExpectedErrorHandler
		
		CalBase.utils.Log("entering", CLASS_NAME, "InitializeForm")
		
		gstrMasterName = GetCalendarName(gcalMasterType, True)
		gstrSlaveName = GetCalendarName(gcalSlaveType, False)
		
		Select Case gcspDirection
			Case csyncDirectionL2R
				Me.Text = ExLoadResString(TXT_FORM_CONFIRM_CAPTION_MS)
			Case csyncDirectionR2L
				Me.Text = ExLoadResString(TXT_FORM_CONFIRM_CAPTION_SM)
			Case Else
				Me.Text = ExLoadResString(TXT_FORM_CONFIRM_CAPTION_BOTH)
		End Select
		
		lblInfo.Text = ExLoadResString(TXT_FORM_CONFIRM_LABEL)
		cmdOK.Text = ExLoadResString(TXT_FORM_CONFIRM_BUTTON_OK)
		cmdCancel.Text = ExLoadResString(TXT_FORM_CONFIRM_BUTTON_CANCEL)
		cmdHelp.Text = ExLoadResString(TXT_FORM_CONFIRM_BUTTON_HELP)
		cmdDetails.Text = ExLoadResString(TXT_FORM_CONFIRM_BUTTON_DETAILS)
		cmdAction.Text = ExLoadResString(TXT_FORM_CONFIRM_BUTTON_ACTION)
		
		With lvwAppts.Columns
			.Clear()
			.Add(ExLoadResString(TXT_FORM_CONFIRM_LVW_COL1), 300)
			.Add(ExLoadResString(TXT_FORM_CONFIRM_LVW_COL2), 120)
			.Add(ExLoadResString(TXT_FORM_CONFIRM_LVW_COL3), 180)
		End With
		
		With mnuAction.Items
			.Add(ExLoadResString(TXT_FORM_CONFIRM_MENU_CONFIRM), Nothing, AddressOf mnuCheck_Click).Tag = True
			.Add(ExLoadResString(TXT_FORM_CONFIRM_MENU_REFUSE), Nothing, AddressOf mnuCheck_Click).Tag = False
			.Add(New ToolStripSeparator)
			' The ten single action bits, CreateM (1) through ChangeB (512).
			intAction = glngActionCreateM
			Do While intAction <= glngActionChangeB
				.Add(GetNameForAction(intAction), Nothing, AddressOf mnuAction_Click).Tag = intAction
				intAction = intAction * 2
			Loop
			.Add(New ToolStripSeparator)
			.Add(ExLoadResString(TXT_FORM_CONFIRM_MENU_RESET), Nothing, AddressOf mnuReset_Click)
			.Add(ExLoadResString(TXT_FORM_CONFIRM_MENU_DETAILS), Nothing, AddressOf cmdDetails_Click)
		End With
		
		For Each rowItem In GetRows()
			With lvwAppts.Items.Add("")
				.SubItems.AddRange(New String() {"", ""})
				.Tag = rowItem
				.Checked = True
			End With
		Next rowItem
		UpdateRows(lvwAppts.Items)
		
ExpectedExit: 
		CalBase.utils.Log("leaving", CLASS_NAME, "InitializeForm")
		
		Exit Sub
ExpectedErrorHandler: 
		
		CalBase.ErrorHandler.sapError(CLASS_NAME, "InitializeForm", Nothing, Nothing, False, Nothing, False)
		
		Resume ExpectedExit
		
	End Sub
	
	''' <summary>
	''' One row for each confirm, each conflict pair and each slave conflict left alone, ordered
	''' by start.
	''' </summary>
	Private Function GetRows() As IEnumerable(Of clsRow)
		
		Dim colRows As New List(Of clsRow)
		Dim citItem As CalBase.CItem
		Dim citSister As CalBase.CItem
		
		' Conflicts are paired through SisterKey, so missing back-links are filled in first.
		If Not gcolMasterConflicts Is Nothing And Not gcolSlaveConflicts Is Nothing Then
			UpdateSisterKeyInformation(gcolMasterConflicts, gcolSlaveConflicts)
		End If
		
		If Not gcolMasterConfirms Is Nothing Then
			For Each citItem In gcolMasterConfirms
				colRows.Add(NewRow(gintTypeMaster, citItem, Nothing))
			Next citItem
		End If
		If Not gcolSlaveConfirms Is Nothing Then
			For Each citItem In gcolSlaveConfirms
				colRows.Add(NewRow(gintTypeSlave, Nothing, citItem))
			Next citItem
		End If
		If Not gcolMasterConflicts Is Nothing Then
			For Each citItem In gcolMasterConflicts
				citSister = GetSisterCItemInCItems(citItem, gcolSlaveConflicts)
				If citSister Is Nothing Then
					colRows.Add(NewRow(gintTypeMaster, citItem, Nothing))
				Else
					colRows.Add(NewRow(gintTypeConflict, citItem, citSister))
				End If
			Next citItem
		End If
		' A slave conflict that no master conflict took stands alone.
		If Not gcolSlaveConflicts Is Nothing Then
			For Each citItem In gcolSlaveConflicts
				If Not colRows.Exists(Function(r) r.Slave Is citItem) Then colRows.Add(NewRow(gintTypeSlave, Nothing, citItem))
			Next citItem
		End If
		
		GetRows = colRows.OrderBy(Function(r) GetSortTimeString(ShownItem(r).StartDate))
		
	End Function
	
	Private Function NewRow(ByVal intKind As Short, ByVal citMaster As CalBase.CItem, ByVal citSlave As CalBase.CItem) As clsRow
		
		NewRow = New clsRow
		NewRow.Kind = intKind
		NewRow.Master = citMaster
		NewRow.Slave = citSlave
		NewRow.OriginalAction = ShownItem(NewRow).SyncAction
		NewRow.Action = NewRow.OriginalAction
		
	End Function
	
	''' <summary>
	''' The item a row shows: the master's where it has one, else the slave's.
	''' </summary>
	Private Function ShownItem(ByVal rowSrc As clsRow) As CalBase.CItem
		
		If rowSrc.Master Is Nothing Then
			ShownItem = rowSrc.Slave
		Else
			ShownItem = rowSrc.Master
		End If
		
	End Function
	
	Private Sub UpdateRows(ByVal colItems As IEnumerable)
		
		Dim lvwItem As ListViewItem
		Dim rowItem As clsRow
		
		For Each lvwItem In colItems
			rowItem = lvwItem.Tag
			lvwItem.Text = ShownItem(rowItem).Subject
			lvwItem.SubItems(1).Text = ShownItem(rowItem).StartDate
			lvwItem.SubItems(2).Text = GetNameForAction(rowItem.Action, False)
		Next lvwItem
		
	End Sub
	
	''' <summary>
	''' Confirm (Tag True) checks the selected rows, Refuse (Tag False) unchecks them.
	''' </summary>
	Private Sub mnuCheck_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
		
		Dim lvwItem As ListViewItem
		
		For Each lvwItem In lvwAppts.SelectedItems
			lvwItem.Checked = eventSender.Tag
		Next lvwItem
		
	End Sub
	
	Private Sub mnuAction_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
		
		Dim lvwItem As ListViewItem
		Dim rowItem As clsRow
		
		For Each lvwItem In lvwAppts.SelectedItems
			rowItem = lvwItem.Tag
			rowItem.Action = eventSender.Tag
			lvwItem.Checked = True
		Next lvwItem
		UpdateRows(lvwAppts.SelectedItems)
		
	End Sub
	
	Private Sub mnuReset_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
		
		Dim lvwItem As ListViewItem
		Dim rowItem As clsRow
		
		For Each lvwItem In lvwAppts.SelectedItems
			rowItem = lvwItem.Tag
			rowItem.Action = rowItem.OriginalAction
		Next lvwItem
		UpdateRows(lvwAppts.SelectedItems)
		
	End Sub
	
	Private Sub cmdAction_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdAction.Click
		mnuAction.Show(cmdAction, 0, cmdAction.Height)
	End Sub
	
	''' <summary>
	''' Shows frmDetails on the first selected row. A side the user changed there makes the row's
	''' action a change of that side, and checks the row.
	''' </summary>
	Private Sub cmdDetails_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdDetails.Click, lvwAppts.DoubleClick
		
		Dim lvwItem As ListViewItem
		Dim rowItem As clsRow
		Dim frm As frmDetails = Nothing
		
		If lvwAppts.SelectedItems.Count = 0 Then Exit Sub
		lvwItem = lvwAppts.SelectedItems(0)
		rowItem = lvwItem.Tag
		gcitMasterAppt = rowItem.Master
		gcitSlaveAppt = rowItem.Slave
		Try
			frm = New frmDetails
			frm.ShowDialog(Me)
			' Under Mono the forms a dialog disabled are enabled again only when it closes, and
			' frmDetails ends by hiding itself.
			Me.Enabled = True
			If frm.MasterModified And frm.SlaveModified Then
				rowItem.Action = glngActionChangeB
			ElseIf frm.MasterModified Then
				rowItem.Action = glngActionChangeM
			ElseIf frm.SlaveModified Then
				rowItem.Action = glngActionChangeS
			End If
			If frm.MasterModified Or frm.SlaveModified Then lvwItem.Checked = True
		Finally
			If frm IsNot Nothing Then frm.Dispose()
		End Try
		UpdateRows(New ListViewItem() {lvwItem})
		
	End Sub
	
	''' <summary>
	''' Writes each row's outcome into the caller's items: the chosen action for a checked row,
	''' glngActionNothing for a refused one.
	''' </summary>
	Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click
		
		Dim lvwItem As ListViewItem
		Dim rowItem As clsRow
		Dim intAction As Integer
		
		For Each lvwItem In lvwAppts.Items
			rowItem = lvwItem.Tag
			intAction = glngActionNothing
			If lvwItem.Checked Then intAction = rowItem.Action
			' A conflict is both kinds at once, so both of its items are written.
			If rowItem.Kind And gintTypeMaster Then rowItem.Master.SyncAction = intAction
			If rowItem.Kind And gintTypeSlave Then rowItem.Slave.SyncAction = intAction
		Next lvwItem
		Me.DialogResult = System.Windows.Forms.DialogResult.OK
		
	End Sub
	
	Private Sub cmdHelp_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdHelp.Click
		CalBase.utils.ShowHelpFile(Me, CalBase.ErrorHandler.sapText(1150))
	End Sub
End Class
