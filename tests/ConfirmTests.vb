Public Class ConfirmTests
    Private ReadOnly mcitMaster As CalBase.CItem = NewItem("M1", "Dentist", 9, glngActionCreateS)
    Private ReadOnly mcitSlave As CalBase.CItem = NewItem("S1", "Lunch", 12, glngActionCreateM)
    Private ReadOnly mcitConflictM As CalBase.CItem = NewItem("M2", "Review", 11, glngActionChangeB)
    Private ReadOnly mcitConflictS As CalBase.CItem = NewItem("S2", "Review moved", 11, glngActionChangeB)

    Private Function NewConfirm() As Confirm
        mcitConflictM.UserProperties("SisterKey").StringValue = "S2"
        NewConfirm = New Confirm
        NewConfirm.Direction = CalSyncProperties.Properties.csyncDirectionBoth
        NewConfirm.MasterType = CalBase.Calendar.calendarType.ctLocal
        NewConfirm.SlaveType = CalBase.Calendar.calendarType.ctServer
        NewConfirm.ConfirmMasterCItems = Items(mcitMaster)
        NewConfirm.ConfirmSlaveCItems = Items(mcitSlave)
        NewConfirm.ConflictMasterCItems = Items(mcitConflictM)
        NewConfirm.ConflictSlaveCItems = Items(mcitConflictS)
    End Function

    <Fact>
    Sub DetailsOnConflictCopyAllLeftToRightGivesChangeS()
        WhenShown(Of frmConfirmations)(
            Sub(frm)
                frm.lvwAppts.Items(1).Selected = True
                WhenShown(Of frmDetails)(Sub(dlg)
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
