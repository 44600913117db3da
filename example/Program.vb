''' <summary>
''' The caller's example: stands in for the calling program, which cannot be had here. It reads
''' the pending items from a file, creates Confirm by its ProgId as a COM caller does, calls
''' Evaluate and prints each item's SyncAction as the dialog left it.
''' </summary>
Module Program
    ' The first column of the file names the collection an item belongs to.
    Private ReadOnly KINDS() As String = {"master-confirm", "slave-confirm", "master-conflict", "slave-conflict"}

    Function Main(ByVal args() As String) As Integer
        If args.Length <> 4 Then
            Console.Error.WriteLine("usage: Example.exe FILE DIRECTION MASTERTYPE SLAVETYPE")
            Return 2
        End If

        Dim colLists() As CalBase.CItems = {New CalBase.CItems, New CalBase.CItems, New CalBase.CItems, New CalBase.CItems}
        Dim colAll As New List(Of CalBase.CItem)
        For Each strLine As String In IO.File.ReadAllLines(args(0))
            If strLine.Trim() = "" OrElse strLine.StartsWith("#") Then Continue For
            ' collection, UID, SisterKey, subject, start, end, location, description, SyncAction
            Dim strFields() As String = strLine.Split(ControlChars.Tab)
            Dim cit As New CalBase.CItem With {.UID = strFields(1), .Subject = strFields(3), .StartDate = strFields(4),
                .EndDate = strFields(5), .Location = strFields(6), .Description = strFields(7).Replace("\n", vbCrLf),
                .SyncAction = CInt(strFields(8))}
            cit.UserProperties("SisterKey").StringValue = strFields(2)
            ' The calling program sets its Boolean user property ReadOnly on every item
            ' (CompareAppts reads it with CBool).
            cit.UserProperties("ReadOnly").StringValue = "False"
            colLists(Array.IndexOf(KINDS, strFields(0))).Add(cit)
            colAll.Add(cit)
        Next

        Dim objConfirm As Object = CreateObject("Confirm_NET.Confirm")
        objConfirm.ConfirmMasterCItems = colLists(0)
        objConfirm.ConfirmSlaveCItems = colLists(1)
        objConfirm.ConflictMasterCItems = colLists(2)
        objConfirm.ConflictSlaveCItems = colLists(3)
        objConfirm.Direction = CInt(args(1))
        objConfirm.MasterType = CInt(args(2))
        objConfirm.SlaveType = CInt(args(3))

        Console.WriteLine("Evaluate: " & objConfirm.Evaluate())
        For Each cit As CalBase.CItem In colAll
            Console.WriteLine(cit.UID & ControlChars.Tab & cit.Subject & ControlChars.Tab & cit.SyncAction)
        Next
        Return 0
    End Function
End Module
