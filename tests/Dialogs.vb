' Forms share one display and the modules' state, so the tests run one at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Acts on a dialog from the test while its ShowDialog runs: the action runs once, from
''' Application.Idle, on the first visible open form of type T.
''' </summary>
Friend Module Dialogs
    Sub WhenShown(Of T As Form)(ByVal act As Action(Of T))
        Dim handler As EventHandler = Nothing
        handler = Sub(sender, e)
                      For Each frm As Form In Application.OpenForms
                          If TypeOf frm Is T AndAlso frm.Visible Then
                              RemoveHandler Application.Idle, handler
                              act(DirectCast(frm, T))
                              Exit For
                          End If
                      Next
                  End Sub
        AddHandler Application.Idle, handler
    End Sub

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
