''' <summary>
''' Drives Confirm.Evaluate through the real frmConfirmations. Each test registers a WhenShown
''' action before Evaluate; while ShowDialog runs, that action reads or clicks the list, then closes
''' it with OK or Cancel. NewConfirm's four items make three rows ordered by start hour: Dentist
''' (9), the Review pair (11) and Lunch (12). The tests then check Evaluate's result and the
''' SyncAction written back into the items. xUnit builds a new instance for each test, so these
''' items start fresh each time, while the modules' state does not.
''' </summary>
Public Class ConfirmTests
    ''' <summary>
    ''' The last argument is the item's starting SyncAction, which becomes its row's original
    ''' action.
    ''' </summary>
    Private ReadOnly mcitMaster As CalBase.CItem = NewItem("M1", "Dentist", 9, glngActionCreateS)
    Private ReadOnly mcitSlave As CalBase.CItem = NewItem("S1", "Lunch", 12, glngActionCreateM)
    Private ReadOnly mcitConflictM As CalBase.CItem = NewItem("M2", "Review", 11, glngActionChangeB)
    Private ReadOnly mcitConflictS As CalBase.CItem = NewItem("S2", "Review moved", 11, glngActionChangeB)

    ''' <summary>Confirm as the calling program sets it up: one item of each kind, Both directions.</summary>
    Private Function NewConfirm() As Confirm
        ' Only the master conflict gets a SisterKey. GetRows fills in the slave's back-link, so S2
        ' joins M2 in one conflict row instead of standing alone.
        mcitConflictM.UserProperties("SisterKey").StringValue = "S2"
        NewConfirm = New Confirm
        NewConfirm.Direction = CalSyncProperties.Properties.csyncDirectionBoth
        ' These types give the calendar names in the action texts, as in Create in Server calendar
        ' for CreateS.
        NewConfirm.MasterType = CalBase.Calendar.calendarType.ctLocal
        NewConfirm.SlaveType = CalBase.Calendar.calendarType.ctServer
        NewConfirm.ConfirmMasterCItems = Items(mcitMaster)
        NewConfirm.ConfirmSlaveCItems = Items(mcitSlave)
        NewConfirm.ConflictMasterCItems = Items(mcitConflictM)
        NewConfirm.ConflictSlaveCItems = Items(mcitConflictS)
    End Function

    ''' <summary>
    ''' Each row as its subject and its action column, for example Dentist | Create in Server
    ''' calendar.
    ''' </summary>
    Private Shared Function Rows(ByVal frm As frmConfirmations) As String()
        Return frm.lvwAppts.Items.Cast(Of ListViewItem).Select(Function(i) i.Text & " | " & i.SubItems(2).Text).ToArray()
    End Function

    Private Shared Sub ClickMenu(ByVal frm As frmConfirmations, ByVal strText As String)
        ' Goes through the menu item's own click handler, as a user would. First throws where no
        ' item has that text.
        frm.mnuAction.Items.Cast(Of ToolStripItem).First(Function(m) m.Text = strText).PerformClick()
    End Sub

    <Fact>
    Sub EvaluateRefusesUnsetInputWithoutDialog()
        Dim bShown As Boolean
        ' Cancelling keeps a wrongly opened dialog from hanging the test, and bShown records that
        ' it opened.
        Dim handler = WhenShown(Of frmConfirmations)(Sub(frm)
                                                         bShown = True
                                                         frm.cmdCancel.PerformClick()
                                                     End Sub)
        ' Called only for the calendar types it sets, which the new Confirm below still sees.
        NewConfirm()
        ' A new Confirm has no direction, though the calendar types stay set.
        Dim objConfirm As New Confirm
        objConfirm.ConfirmMasterCItems = Items(mcitMaster)
        Assert.False(objConfirm.Evaluate())
        objConfirm.Direction = CalSyncProperties.Properties.csyncDirectionL2R
        objConfirm.ConfirmMasterCItems = Nothing
        ' A direction without confirm items, and below a zero slave type, are expected to be
        ' refused as well.
        Assert.False(objConfirm.Evaluate())
        objConfirm.ConfirmMasterCItems = Items(mcitMaster)
        objConfirm.SlaveType = 0
        Assert.False(objConfirm.Evaluate())
        ' No dialog opened, so the handler is still attached to Application.Idle. Without this
        ' removal it would act on a later test's dialog.
        RemoveHandler Application.Idle, handler
        Assert.False(bShown)
    End Sub

    <Fact>
    Sub RowsInStartOrderAndRefusedRowGetsNothingOnOk()
        Dim strRows() As String = Nothing
        WhenShown(Of frmConfirmations)(Sub(frm)
                                           strRows = Rows(frm)
                                           ' Row 2 is Lunch, the last by start. Refuse unchecks
                                           ' it, so OK writes glngActionNothing into its slave
                                           ' item.
                                           frm.lvwAppts.Items(2).Selected = True
                                           ClickMenu(frm, ExLoadResString(TXT_FORM_CONFIRM_MENU_REFUSE))
                                           frm.cmdOK.PerformClick()
                                       End Sub)
        Assert.True(NewConfirm().Evaluate())
        Assert.Equal({"Dentist | Create in Server calendar", "Review | Change in both", "Lunch | Create in Local calendar"}, strRows)
        Assert.Equal(glngActionNothing, mcitSlave.SyncAction)
        Assert.Equal(glngActionCreateS, mcitMaster.SyncAction)
        ' The conflict row is of both kinds, so its ChangeB also reaches the slave conflict item.
        Assert.Equal(glngActionChangeB, mcitConflictS.SyncAction)
    End Sub

    <Fact>
    Sub CancelChangesNothing()
        WhenShown(Of frmConfirmations)(Sub(frm)
                                           ' Cancel discards both the uncheck and the DeleteB, so
                                           ' every item keeps its action.
                                           frm.lvwAppts.Items(0).Checked = False
                                           frm.lvwAppts.Items(1).Selected = True
                                           ClickMenu(frm, GetNameForAction(glngActionDeleteB))
                                           frm.cmdCancel.PerformClick()
                                       End Sub)
        Assert.False(NewConfirm().Evaluate())
        Assert.Equal(glngActionCreateS, mcitMaster.SyncAction)
        Assert.Equal(glngActionChangeB, mcitConflictM.SyncAction)
    End Sub

    <Fact>
    Sub MenuActionResetAndAnotherEndInSyncAction()
        Dim strAfterReset As String = Nothing
        WhenShown(Of frmConfirmations)(Sub(frm)
                                           ' Choosing an action checks the row again. Reset only
                                           ' restores OriginalAction, so the row is still checked
                                           ' when OK writes RecreateS.
                                           frm.lvwAppts.Items(0).Checked = False
                                           frm.lvwAppts.Items(0).Selected = True
                                           ClickMenu(frm, GetNameForAction(glngActionDeleteM))
                                           ClickMenu(frm, ExLoadResString(TXT_FORM_CONFIRM_MENU_RESET))
                                           strAfterReset = Rows(frm)(0)
                                           ClickMenu(frm, GetNameForAction(glngActionRecreateS))
                                           frm.cmdOK.PerformClick()
                                       End Sub)
        Assert.True(NewConfirm().Evaluate())
        Assert.Equal("Dentist | Create in Server calendar", strAfterReset)
        Assert.Equal(glngActionRecreateS, mcitMaster.SyncAction)
    End Sub

    <Fact>
    Sub DetailsOnConflictCopyAllLeftToRightGivesChangeS()
        WhenShown(Of frmConfirmations)(Sub(frm)
                                           frm.lvwAppts.Items(1).Selected = True
                                           ' This must be registered before Details opens
                                           ' frmDetails, because cmdDetails_Click blocks in its
                                           ' ShowDialog.
                                           WhenShown(Of frmDetails)(Sub(dlg)
                                                                        ' Copying master onto slave modifies only the slave,
                                                                        ' so the row becomes ChangeS and OK writes that into
                                                                        ' both conflict items.
                                                                        dlg.cmdLRAll.PerformClick()
                                                                        dlg.cmdOK.PerformClick()
                                                                    End Sub)
                                           frm.cmdDetails.PerformClick()
                                           frm.cmdOK.PerformClick()
                                       End Sub)
        Assert.True(NewConfirm().Evaluate())
        Assert.Equal(glngActionChangeS, mcitConflictM.SyncAction)
        Assert.Equal(glngActionChangeS, mcitConflictS.SyncAction)
        Assert.Equal(glngActionCreateS, mcitMaster.SyncAction)
    End Sub
End Class
