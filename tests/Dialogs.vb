' Forms share one display and the modules' state, so the tests run one at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Friend Module Dialogs
    ''' <summary>
    ''' Acts on a dialog from the test while its ShowDialog runs: the action runs once, from
    ''' Application.Idle, on the newest visible open form of type T. Gives back the handler, for a
    ''' test whose dialog must not open to remove.
    ''' </summary>
    Function WhenShown(Of T As Form)(ByVal act As Action(Of T)) As EventHandler
        Dim handler As EventHandler = Nothing
        handler = Sub(sender, e)
                      Dim frmShown = Application.OpenForms.OfType(Of T).LastOrDefault(Function(frm) frm.Visible)
                      If frmShown Is Nothing Then Exit Sub
                      RemoveHandler Application.Idle, handler
                      act(frmShown)
                  End Sub
        AddHandler Application.Idle, handler
        Return handler
    End Function

    ''' <summary>
    ''' A new item starting at that hour, with the Boolean user property ReadOnly set as the
    ''' calling program sets it on every item (CompareAppts reads it with CBool).
    ''' </summary>
    Function NewItem(ByVal uid As String, ByVal subject As String, ByVal hour As Integer, Optional ByVal action As Integer = 0) As CalBase.CItem
        NewItem = New CalBase.CItem With {.UID = uid, .Subject = subject, .SyncAction = action,
            .StartDate = String.Format("2026-12-16 {0:00}:00", hour), .EndDate = String.Format("2026-12-16 {0:00}:30", hour)}
        NewItem.UserProperties("ReadOnly").StringValue = "False"
    End Function

    Function Items(ByVal ParamArray cits() As CalBase.CItem) As CalBase.CItems
        Items = New CalBase.CItems
        For Each cit In cits
            Items.Add(cit)
        Next
    End Function
End Module
