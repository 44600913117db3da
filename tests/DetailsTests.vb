Imports System.Reflection

''' <summary>
''' Each test hands frmDetails its pair through gcitMasterAppt and gcitSlaveAppt, as
''' cmdDetails_Click does.
''' </summary>
Public Class DetailsTests
    Private ReadOnly mcitMaster As CalBase.CItem = NewItem("M1", "Review", 9)
    Private ReadOnly mcitSlave As CalBase.CItem = NewItem("S1", "Review moved", 9)

    ''' <summary>
    ''' xUnit runs this before every test, so each test starts from the same pair even though
    ''' earlier tests changed the shared globals.
    ''' </summary>
    Public Sub New()
        gcspDirection = CalSyncProperties.Properties.csyncDirectionBoth
        ' Room 1 against the slave's empty Location makes Location the second field that differs,
        ' after Subject.
        mcitMaster.Location = "Room 1"
        gcitMasterAppt = mcitMaster
        gcitSlaveAppt = mcitSlave
    End Sub

    Private Shared Function MarkedRows(ByVal dlg As frmDetails) As String()
        ' The names of the rows carrying the exclam image. The tests expect exactly the differing
        ' fields here: Subject, then Location.
        Return dlg.lvwAppts.Items.Cast(Of ListViewItem).Where(Function(i) i.ImageKey = "exclam").Select(Function(i) i.Name).ToArray()
    End Function

    <Fact>
    Sub CopyAllLeftToRightEnablesOkAndReportsSlaveModified()
        Dim strMarked() As String = Nothing
        Dim bOkBefore, bOkAfter As Boolean
        ' OK is expected to be disabled while any field differs and enabled once everything is
        ' copied master onto slave.
        WhenShown(Of frmDetails)(Sub(dlg)
                                     strMarked = MarkedRows(dlg)
                                     bOkBefore = dlg.cmdOK.Enabled
                                     dlg.cmdLRAll.PerformClick()
                                     bOkAfter = dlg.cmdOK.Enabled
                                     dlg.cmdOK.PerformClick()
                                 End Sub)
        ' ShowDialog returns after the action clicks OK. The Modified flags are read before Using
        ' disposes the form.
        Using frm As New frmDetails
            frm.ShowDialog()
            Assert.Equal({"Subject", "Location"}, strMarked)
            Assert.False(bOkBefore)
            Assert.True(bOkAfter)
            Assert.False(frm.MasterModified)
            Assert.True(frm.SlaveModified)
        End Using
        ' Only the slave changed, and its copied fields reach the caller's item.
        Assert.Equal("Review", mcitSlave.Subject)
        Assert.Equal("Room 1", mcitSlave.Location)
    End Sub

    <Fact>
    Sub CopySelectedFieldsRightToLeftEnablesOkOnlyWhenEqual()
        Dim bOkAfterOne, bOkAfterTwo As Boolean
        WhenShown(Of frmDetails)(Sub(dlg)
                                     dlg.lvwAppts.Items("Subject").Selected = True
                                     ' With only Subject copied slave onto master, Location still
                                     ' differs, so OK stays disabled. Copying Location as well
                                     ' enables it, and only the master counts as modified.
                                     dlg.cmdRLSingle.PerformClick()
                                     bOkAfterOne = dlg.cmdOK.Enabled
                                     dlg.lvwAppts.Items("Location").Selected = True
                                     dlg.cmdRLSingle.PerformClick()
                                     bOkAfterTwo = dlg.cmdOK.Enabled
                                     dlg.cmdOK.PerformClick()
                                 End Sub)
        Using frm As New frmDetails
            frm.ShowDialog()
            Assert.False(bOkAfterOne)
            Assert.True(bOkAfterTwo)
            Assert.True(frm.MasterModified)
            Assert.False(frm.SlaveModified)
        End Using
    End Sub

    <Fact>
    Sub BothSidesChangedWritesMergedFieldsIntoItems()
        WhenShown(Of frmDetails)(Sub(dlg)
                                     dlg.lvwAppts.Items("Subject").Selected = True
                                     ' Subject goes master to slave and Location slave to master.
                                     ' The slave gets Review and the master gets the slave's empty
                                     ' Location.
                                     dlg.cmdLRSingle.PerformClick()
                                     dlg.lvwAppts.Items("Location").Selected = True
                                     dlg.cmdRLSingle.PerformClick()
                                     dlg.cmdOK.PerformClick()
                                 End Sub)
        Using frm As New frmDetails
            frm.ShowDialog()
        End Using
        Assert.Equal("Review", mcitSlave.Subject)
        Assert.Equal("", mcitMaster.Location)
        ' The slave keeps its own UID although fields were copied onto it.
        Assert.Equal("S1", mcitSlave.UID)
    End Sub

    <Fact>
    Sub SingleItemShowsOneColumnAndClose()
        ' Without a slave the form only shows one item: the slave column has width 0, Cancel reads
        ' Close and OK is hidden. All of this is checked without ShowDialog.
        gcitSlaveAppt = Nothing
        Using frm As New frmDetails
            Assert.True(frm.lvwAppts.Columns(1).Width > 0)
            Assert.Equal(0, frm.lvwAppts.Columns(2).Width)
            Assert.Equal("&Close", frm.cmdCancel.Text)
            Assert.False(frm.cmdOK.Visible)
        End Using
    End Sub

    <Fact>
    Sub DoubleClickOnDescriptionShowsBothTexts()
        Dim strTexts() As String = Nothing
        ' The two descriptions differ only after the first line, so the test checks that
        ' frmItemDetails gets each full text.
        mcitMaster.Description = "Agenda" & vbCrLf & "Budget"
        mcitSlave.Description = "Agenda"
        WhenShown(Of frmDetails)(Sub(dlg)
                                     WhenShown(Of frmItemDetails)(Sub(frmItem)
                                                                      strTexts = {frmItem._txt_0.Text, frmItem._txt_1.Text}
                                                                      frmItem.Close()
                                                                  End Sub)
                                     dlg.lvwAppts.Items("Description").Selected = True
                                     ' Selection and focus are set by hand, because raising the
                                     ' events does not move them as a real mouse click would.
                                     dlg.lvwAppts.FocusedItem = dlg.lvwAppts.Items("Description")
                                     Raise(dlg.lvwAppts, "OnClick")
                                     Raise(dlg.lvwAppts, "OnDoubleClick")
                                     dlg.cmdCancel.PerformClick()
                                 End Sub)
        Using frm As New frmDetails
            frm.ShowDialog()
        End Using
        Assert.Equal({"Agenda" & vbCrLf & "Budget", "Agenda"}, strTexts)
    End Sub

    <Fact>
    Sub HelpShowsTheHelpTopic()
        Dim strCaption As String = Nothing
        WhenShown(Of frmDetails)(Sub(dlg)
                                     ' Matching plain Form takes the newest visible window. The
                                     ' test expects it to be the help box, whose caption is Help.
                                     WhenShown(Of Form)(Sub(frmHelp)
                                                            strCaption = frmHelp.Text
                                                            frmHelp.Close()
                                                        End Sub)
                                     dlg.cmdHelp.PerformClick()
                                     dlg.cmdCancel.PerformClick()
                                 End Sub)
        Using frm As New frmDetails
            frm.ShowDialog()
        End Using
        Assert.Equal("Help", strCaption)
    End Sub

    ''' <summary>Raises a control's event as a mouse click would, through its protected On method.</summary>
    Private Shared Sub Raise(ByVal ctl As Control, ByVal strMethod As String)
        ' OnClick and OnDoubleClick are protected on Control, so reflection finds them with
        ' NonPublic and Instance. Invoking one raises Click or DoubleClick to the form's handlers.
        GetType(Control).GetMethod(strMethod, BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(ctl, {EventArgs.Empty})
    End Sub
End Class
