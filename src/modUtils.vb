''' <summary>
''' Holds the state the confirmation component shares: display names, the four confirm/conflict
''' collections, sync direction, calendar types and a master/slave appointment pair. Its helpers
''' compare and copy appointments and attendee lists, and keep the two-way "SisterKey" links between
''' master and slave items. They also turn text resource ids into display strings through
''' ExLoadResString, which fills %1 and %2 from gstrMasterName and gstrSlaveName, so those names
''' should be set before placeholder text is loaded. Many procedures log entry and exit and report
''' trapped errors through sapError, returning a default value instead of raising.
''' </summary>
Friend Module modUtils
    Private Const CLASS_NAME As String = "modUtils"

    ''' <summary>
    ''' Inserted wherever a loaded text contains %1 (this field) or %2 (gstrSlaveName).
    ''' </summary>
    Public gstrMasterName As String
    Public gstrSlaveName As String
    ''' <summary>
    ''' Assigned by the Confirm class's write-only properties, together with the direction and type
    ''' fields below.
    ''' </summary>
    Public gcolMasterConfirms As CalBase.CItems
    Public gcolSlaveConfirms As CalBase.CItems
    Public gcolMasterConflicts As CalBase.CItems
    Public gcolSlaveConflicts As CalBase.CItems
    Public gcspDirection As CalSyncProperties.Properties.csyncDirection
    Public gcalMasterType As CalBase.Calendar.calendarType
    Public gcalSlaveType As CalBase.Calendar.calendarType

    Public gcitMasterAppt As CalBase.CItem
    Public gcitSlaveAppt As CalBase.CItem

    ''' <summary>
    ''' Returns the number of compared properties that differ, or -1 if either item is Nothing.
    ''' There are seven core fields, three user properties and the attendee set, plus LastModified
    ''' and SyncAction when bAll is True, for at most 13. Example: items differing only in Subject
    ''' and LastModified give 2 with bAll True and 1 with bAll False.
    ''' </summary>
    Public Function CompareAppts(ByRef pcitSrc1 As CalBase.CItem, ByRef pcitSrc2 As CalBase.CItem, Optional ByRef bAll As Boolean = True) As Integer
        On Error GoTo ErrorHandler

        Const PROC_NAME As String = "CompareAppts"

        Dim intResult As Integer

        CalBase.utils.Log("entering", CLASS_NAME, PROC_NAME)

        ' From here on, an error in any single comparison no longer jumps to ErrorHandler;
        ' execution just continues with the rest of the checks.
        On Error Resume Next

        If pcitSrc1 Is Nothing Or pcitSrc2 Is Nothing Then
            CompareAppts = -1
            Exit Function
        End If

        intResult = 0

        With pcitSrc1
            If .Classification <> pcitSrc2.Classification Then intResult = intResult + 1
            If .Description <> pcitSrc2.Description Then intResult = intResult + 1
            If .EndDate <> pcitSrc2.EndDate Then intResult = intResult + 1
            If .Location <> pcitSrc2.Location Then intResult = intResult + 1
            If .StartDate <> pcitSrc2.StartDate Then intResult = intResult + 1
            If .Subject <> pcitSrc2.Subject Then intResult = intResult + 1
            If .Transparency <> pcitSrc2.Transparency Then intResult = intResult + 1

            If .UserProperties("AllDayEvent").StringValue <> pcitSrc2.UserProperties("AllDayEvent").StringValue Then intResult = intResult + 1
            If .UserProperties("AppointmentType").StringValue <> pcitSrc2.UserProperties("AppointmentType").StringValue Then intResult = intResult + 1
            ' ReadOnly is compared as Boolean, so texts such as "True" and "true" count as equal.
            If CBool(.UserProperties("ReadOnly").StringValue) <> CBool(pcitSrc2.UserProperties("ReadOnly").StringValue) Then intResult = intResult + 1

            ' A mismatch in the attendee lists adds exactly 1, however many attendees differ.
            If Not CompareAttendees(.Attendees, pcitSrc2.Attendees) Then intResult = intResult + 1

            If bAll Then
                If .LastModified <> pcitSrc2.LastModified Then intResult = intResult + 1
                If .SyncAction <> pcitSrc2.SyncAction Then intResult = intResult + 1
            End If
        End With ' pcitSrc1


hExit_CompareAppts:
        On Error Resume Next
        CompareAppts = intResult

        ' log how many properties are different
        CalBase.utils.Log("leaving: result=<" & LTrim(Str(intResult)) & ">", CLASS_NAME, PROC_NAME)

        Exit Function

ErrorHandler:
        Call CalBase.ErrorHandler.sapError(CLASS_NAME, PROC_NAME)
        Resume hExit_CompareAppts
    End Function

    ''' <summary>
    ''' Overwrites pcitDst with pcitSrc through CItem.copy. With bAll False, the destination keeps
    ''' its own LastModified. If pcitSrc is Nothing, the caller's destination reference (ByRef) is
    ''' set to Nothing.
    ''' </summary>
    Public Sub CopyAppt(ByRef pcitSrc As CalBase.CItem, ByRef pcitDst As CalBase.CItem, Optional ByRef bAll As Boolean = True)
        On Error GoTo ErrorHandler

        Const PROC_NAME As String = "CopyAppt"

        Dim strModified As String

        CalBase.utils.Log("entering", CLASS_NAME, PROC_NAME)

        If pcitSrc Is Nothing Then
            pcitDst = Nothing
            GoTo hExit_CopyAppt
        End If

        ' Read before the copy so it can be restored afterwards. A Nothing pcitDst fails here and
        ' ends in sapError.
        strModified = pcitDst.LastModified

        Call pcitSrc.copy(pcitDst)

        If Not bAll Then pcitDst.LastModified = strModified


hExit_CopyAppt:
        CalBase.utils.Log("leaving", CLASS_NAME, PROC_NAME)

        Exit Sub

ErrorHandler:
        Call CalBase.ErrorHandler.sapError(CLASS_NAME, PROC_NAME)
        Resume hExit_CopyAppt
    End Sub

    ''' <summary>
    ''' Builds a fresh Attendees collection keyed by each source Address and copies Name, CUType,
    ''' Role, Status, RSVP and Expect onto each new entry. There is no error trap, so a failure
    ''' propagates to the caller.
    ''' </summary>
    Public Function CopyAttendees(ByRef colSrcAttendees As CalBase.Attendees) As CalBase.Attendees
        Dim colAttendees As CalBase.Attendees
        Dim citAttendeeSrc As CalBase.Attendee
        Dim citAttendeeDst As CalBase.Attendee

        colAttendees = New CalBase.Attendees

        For Each citAttendeeSrc In colSrcAttendees
            With citAttendeeSrc
                citAttendeeDst = colAttendees.Add(.Address)
            End With ' citAttendeeSrc
            With citAttendeeDst
                .Name = citAttendeeSrc.Name
                .CUType = citAttendeeSrc.CUType
                .Role = citAttendeeSrc.Role
                .Status = citAttendeeSrc.Status
                .RSVP = citAttendeeSrc.RSVP
                .Expect = citAttendeeSrc.Expect
            End With ' citAttendeeDst
        Next citAttendeeSrc

        CopyAttendees = colAttendees
    End Function

    ''' <summary>
    ''' Fetches text by id via sapText and expands placeholders: "%%" becomes "%", "%1" becomes
    ''' gstrMasterName, "%2" becomes gstrSlaveName. Any other character after "%" is dropped
    ''' together with the "%". Example: "Copy %1 to %2 (100%%)" with names A and B gives "Copy A to
    ''' B (100%)".
    ''' </summary>
    Public Function ExLoadResString(ByVal pintOrd As Integer) As String
        Dim strMsg As String
        Dim strResult As String
        Dim intPos As Integer

        On Error GoTo ErrorHandler

        CalBase.utils.Log("entering", CLASS_NAME, "ExLoadResString")


        strResult = ""

        ' If sapText raises, strMsg stays empty, so the function returns "".
        On Error Resume Next

        strMsg = CalBase.ErrorHandler.sapText(pintOrd)

        If Len(strMsg) = 0 Then GoTo hExit_ExLoadResString

        Do While Len(strMsg) > 0
            intPos = InStr(1, strMsg, "%")
            If intPos > 0 Then
                strResult = strResult & Left(strMsg, intPos - 1)
                Select Case Mid(strMsg, intPos + 1, 1)
                    Case "%"
                        strResult = strResult & "%"
                    Case "1"
                        strResult = strResult & gstrMasterName
                    Case "2"
                        strResult = strResult & gstrSlaveName
                End Select
                ' Skips past the "%" and the one character after it. A "%" at the very end leaves
                ' nothing, which ends the loop.
                strMsg = Mid(strMsg, intPos + 2)
            Else
                strResult = strResult & strMsg
                strMsg = ""
            End If
        Loop


hExit_ExLoadResString:
        ExLoadResString = strResult

        CalBase.utils.Log("leaving: result=<" & strResult & ">", CLASS_NAME, "ExLoadResString")

        Exit Function

ErrorHandler:
        Call CalBase.ErrorHandler.sapError(CLASS_NAME, "ExLoadResString")
        Resume hExit_ExLoadResString
    End Function

    ''' <summary>
    ''' Looks up text id 1010 plus the calendar type, so a type value of 2 reads id 1012. It falls
    ''' back to "Master" or "Slave" when that text is empty.
    ''' </summary>
    Public Function GetCalendarName(ByVal pintType As CalBase.Calendar.calendarType, ByVal pbMaster As Boolean) As String
        Dim strResult As String

        On Error GoTo ErrorHandler

        CalBase.utils.Log("entering", CLASS_NAME, "GetCalendarName")

        strResult = ExLoadResString(1010 + pintType)
        If Len(strResult) = 0 Then
            If pbMaster Then
                strResult = "Master"
            Else
                strResult = "Slave"
            End If
        End If


hExit_GetCalendarName:
        GetCalendarName = strResult

        CalBase.utils.Log("leaving: result=<" & strResult & ">", CLASS_NAME, "GetCalendarName")

        Exit Function

ErrorHandler:
        Call CalBase.ErrorHandler.sapError(CLASS_NAME, "GetCalendarName")
        Resume hExit_GetCalendarName
    End Function

    ''' <summary>
    ''' Reads the source item's "SisterKey" user property and looks that key up in pcolCItems. The
    ''' result is Nothing when the source is Nothing, the key is empty, or the lookup fails.
    ''' </summary>
    Public Function GetSisterCItemInCItems(ByRef pcitSrc As CalBase.CItem, ByRef pcolCItems As CalBase.CItems) As CalBase.CItem
        Dim citResult As CalBase.CItem
        Dim strSisterUPName As String
        Dim strSisterKey As String

        On Error GoTo ErrorHandler

        CalBase.utils.Log("entering", CLASS_NAME, "GetSisterCItemInCItems")

        citResult = Nothing
        If Not pcitSrc Is Nothing Then
            strSisterUPName = "SisterKey"
            If Len(strSisterUPName) > 0 Then
                ' Resume Next makes a missing user property or a failed Item lookup leave
                ' citResult as Nothing instead of reaching the handler.
                On Error Resume Next
                strSisterKey = pcitSrc.UserProperties(strSisterUPName).StringValue
                If Len(strSisterKey) > 0 Then
                    citResult = pcolCItems.Item(strSisterKey)
                Else
                    CalBase.utils.Log("empty SisterKey user property", CLASS_NAME, "GetSisterCItemInCItems")
                End If
            Else
                CalBase.utils.Log("name of SisterKey user property not found", CLASS_NAME, "GetSisterCItemInCItems")
            End If
        End If


hExit_GetSisterCItemInCItems:
        GetSisterCItemInCItems = citResult

        If Not citResult Is Nothing Then
            CalBase.utils.Log("leaving: result = <" & citResult.Subject & ">", CLASS_NAME, "GetSisterCItemInCItems")
        Else
            CalBase.utils.Log("leaving: no result", CLASS_NAME, "GetSisterCItemInCItems")
        End If

        Exit Function

ErrorHandler:
        Call CalBase.ErrorHandler.sapError(CLASS_NAME, "GetSisterCItemInCItems")
        Resume hExit_GetSisterCItemInCItems
    End Function

    ''' <summary>
    ''' Reformats a date string as yyyyMMddHHmmss (four-digit year, then two-digit month, day,
    ''' 24-hour hour, minute and second), so plain string sorting matches chronological order. If
    ''' the conversion fails, the result is "".
    ''' </summary>
    Public Function GetSortTimeString(ByVal pstrTime As String) As String
        Dim strResult As String

        On Error GoTo ErrorHandler

        CalBase.utils.Log("entering: input string = <" & pstrTime & ">", CLASS_NAME, "GetSortTimeString")

        strResult = ""

        On Error Resume Next

        strResult = CalBase.utils.convertStrToDate(pstrTime).ToString("yyyyMMddHHmmss")

hExit_GetSortTimeString:
        GetSortTimeString = strResult

        CalBase.utils.Log("leaving: result=<" & strResult & ">", CLASS_NAME, "GetSortTimeString")

        Exit Function

ErrorHandler:
        Call CalBase.ErrorHandler.sapError(CLASS_NAME, "GetSortTimeString")
        Resume hExit_GetSortTimeString
    End Function

    ''' <summary>
    ''' Makes master/slave SisterKey links reciprocal in two mirrored passes. An item whose
    ''' partner's key is blank gets that key set to the item's UID. A partner pointing to a
    ''' different UID is only logged and left unchanged. There is no Resume Next here, so any raised
    ''' error ends both passes through ErrorHandler.
    ''' </summary>
    Public Sub UpdateSisterKeyInformation(ByRef pcolMaster As CalBase.CItems, ByRef pcolSlave As CalBase.CItems)
        Dim citMaster As CalBase.CItem
        Dim citSlave As CalBase.CItem
        Dim strSisterUPName As String
        Dim strMasterSisterKey As String
        Dim strSlaveSisterKey As String

        On Error GoTo ErrorHandler

        CalBase.utils.Log("entering", CLASS_NAME, "UpdateSisterKeyInformation")

        strSisterUPName = "SisterKey"
        If Len(strSisterUPName) = 0 Then
            CalBase.utils.Log("name of SisterKey user property not found", CLASS_NAME, "UpdateSisterKeyInformation")
            GoTo hExit_UpdateSisterKeyInformation
        End If

        For Each citMaster In pcolMaster
            strMasterSisterKey = citMaster.UserProperties.Item(strSisterUPName).StringValue
            If Len(strMasterSisterKey) > 0 Then
                citSlave = pcolSlave.Item(strMasterSisterKey)
                ' Handles a lookup that returns Nothing. If Item raises for an unknown key
                ' instead, the handler ends the whole update.
                If citSlave Is Nothing Then
                    CalBase.utils.Log("Master SisterKey <" & strMasterSisterKey & "> points to invalid CItem", CLASS_NAME, "UpdateSisterKeyInformation")
                    GoTo Continue_For_citMaster
                End If
                strSlaveSisterKey = citSlave.UserProperties.Item(strSisterUPName).StringValue
                If Len(strSlaveSisterKey) = 0 Then
                    ' Writes the back-link from slave to master so that the pair points at each
                    ' other.
                    citSlave.UserProperties.Item(strSisterUPName).StringValue = citMaster.UID
                    GoTo Continue_For_citMaster
                End If
                If strSlaveSisterKey <> citMaster.UID Then
                    CalBase.utils.Log("invalid Slave SisterKey <" & strSlaveSisterKey & "> detected", CLASS_NAME, "UpdateSisterKeyInformation")
                End If
            End If
Continue_For_citMaster:
        Next citMaster

        ' Runs after the master pass, so keys written there already match in this pass and are not
        ' logged.
        For Each citSlave In pcolSlave
            strSlaveSisterKey = citSlave.UserProperties.Item(strSisterUPName).StringValue
            If Len(strSlaveSisterKey) > 0 Then
                citMaster = pcolMaster.Item(strSlaveSisterKey)
                If citMaster Is Nothing Then
                    CalBase.utils.Log("Slave SisterKey <" & strSlaveSisterKey & "> points to invalid CItem", CLASS_NAME, "UpdateSisterKeyInformation")
                    GoTo Continue_For_citSlave
                End If
                strMasterSisterKey = citMaster.UserProperties.Item(strSisterUPName).StringValue
                If Len(strMasterSisterKey) = 0 Then
                    citMaster.UserProperties.Item(strSisterUPName).StringValue = citSlave.UID
                    GoTo Continue_For_citSlave
                End If
                If strMasterSisterKey <> citSlave.UID Then
                    CalBase.utils.Log("invalid Master SisterKey <" & strMasterSisterKey & "> detected", CLASS_NAME, "UpdateSisterKeyInformation")
                End If
            End If
Continue_For_citSlave:
        Next citSlave


hExit_UpdateSisterKeyInformation:
        CalBase.utils.Log("leaving", CLASS_NAME, "UpdateSisterKeyInformation")

        Exit Sub

ErrorHandler:
        Call CalBase.ErrorHandler.sapError(CLASS_NAME, "UpdateSisterKeyInformation")
        Resume hExit_UpdateSisterKeyInformation
    End Sub


    ''' <summary>
    ''' Maps "PUBLIC", "PRIVATE" and "CONFIDENTIAL" to text ids 1110 to 1112 and returns "" for
    ''' anything else.
    ''' </summary>
    Public Function GetClassificationName(ByVal pstrInput As String) As String
        Dim intRes As Short
        Dim strResult As String

        On Error GoTo ErrorHandler

        CalBase.utils.Log("entering", CLASS_NAME, "GetClassificationName")

        Select Case pstrInput
            Case "PUBLIC"
                intRes = 1110
            Case "PRIVATE"
                intRes = 1111
            Case "CONFIDENTIAL"
                intRes = 1112
            Case Else
                intRes = 0
        End Select

        If intRes <> 0 Then
            strResult = ExLoadResString(intRes)
        Else
            strResult = ""
        End If

hExit_GetClassificationName:
        GetClassificationName = strResult

        CalBase.utils.Log("leaving: result=<" & strResult & ">", CLASS_NAME, "GetClassificationName")

        Exit Function

ErrorHandler:
        Call CalBase.ErrorHandler.sapError(CLASS_NAME, "GetClassificationName")
        Resume hExit_GetClassificationName
    End Function

    ''' <summary>
    ''' Joins attendees with "; ", using the Address when the Name is blank or only spaces. Each
    ''' entry is prefixed with "; " and Mid(…, 3) strips the first one, so Ann and Bob give "Ann;
    ''' Bob". An empty collection gives "".
    ''' </summary>
    Public Function GetAttendeesName(ByRef colAttendees As CalBase.Attendees) As String
        Dim strName As String
        Dim citAtt As CalBase.Attendee

        strName = ""
        For Each citAtt In colAttendees
            If Len(Trim(citAtt.Name)) = 0 Then
                strName = strName & "; " & citAtt.Address
            Else
                strName = strName & "; " & citAtt.Name
            End If
        Next citAtt

        ' The > 2 test also returns "" when the only entry is a lone "; " from an attendee with
        ' neither name nor address.
        If Len(strName) > 2 Then GetAttendeesName = Mid(strName, 3) Else GetAttendeesName = ""
    End Function

    ''' <summary>
    ''' Lists match when their counts are equal and every address in the first list appears in the
    ''' second, ignoring case. Only membership from the first list is checked, so with duplicates
    ''' {A, A} against {A, B} the result is True.
    ''' </summary>
    Public Function CompareAttendees(ByRef colAttendees1 As CalBase.Attendees, ByRef colAttendees2 As CalBase.Attendees) As Boolean
        Dim citAttendee As CalBase.Attendee
        Dim bResult As Boolean

        If colAttendees1.Count = colAttendees2.Count Then
            bResult = True
            If colAttendees1.Count > 0 Then
                For Each citAttendee In colAttendees1
                    If Not AttendeeExists(UCase(citAttendee.Address), colAttendees2) Then
                        bResult = False
                        Exit For
                    End If
                Next citAttendee
            End If
        Else
            bResult = False
        End If

        CompareAttendees = bResult
    End Function

    ''' <summary>
    ''' Only the collection side is upper-cased here, so callers must pass strAddress already
    ''' upper-cased, as CompareAttendees does.
    ''' </summary>
    Public Function AttendeeExists(ByRef strAddress As String, ByRef colAttendees As CalBase.Attendees) As Boolean
        Dim citAttendee As CalBase.Attendee
        Dim bResult As Boolean

        bResult = False
        For Each citAttendee In colAttendees
            If strAddress = UCase(citAttendee.Address) Then
                bResult = True
                Exit For
            End If
        Next citAttendee

        AttendeeExists = bResult
    End Function

    ''' <summary>
    ''' Maps an action constant to its menu text id and loads the text; unknown actions give "".
    ''' With pbWithAmpersand False, only the first "&amp;" (the WinForms access-key marker) is
    ''' removed, so "&amp;Delete" becomes "Delete".
    ''' </summary>
    Public Function GetNameForAction(ByVal pintAction As Integer, Optional ByRef pbWithAmpersand As Boolean = True) As String
        Dim intRes As Integer
        Dim strResult As String
        Dim intPos As Integer

        Select Case pintAction
            Case glngActionCreateM
                intRes = TXT_FORM_CONFIRM_MENU_CREATEM
            Case glngActionCreateS
                intRes = TXT_FORM_CONFIRM_MENU_CREATES
            Case glngActionDeleteM
                intRes = TXT_FORM_CONFIRM_MENU_DELETEM
            Case glngActionDeleteS
                intRes = TXT_FORM_CONFIRM_MENU_DELETES
            Case glngActionDeleteB
                intRes = TXT_FORM_CONFIRM_MENU_DELETEB
            Case glngActionRecreateM
                intRes = TXT_FORM_CONFIRM_MENU_RECREATEM
            Case glngActionRecreateS
                intRes = TXT_FORM_CONFIRM_MENU_RECREATES
            Case glngActionChangeM
                intRes = TXT_FORM_CONFIRM_MENU_CHANGEM
            Case glngActionChangeS
                intRes = TXT_FORM_CONFIRM_MENU_CHANGES
            Case glngActionChangeB
                intRes = TXT_FORM_CONFIRM_MENU_CHANGEB
            Case Else
                intRes = 0
        End Select

        strResult = ""
        If intRes <> 0 Then
            strResult = ExLoadResString(intRes)
            If Len(strResult) > 0 And Not pbWithAmpersand Then
                intPos = InStr(strResult, "&")
                If intPos <> 0 Then strResult = Left(strResult, intPos - 1) & Mid(strResult, intPos + 1)
            End If
        End If

        GetNameForAction = strResult
    End Function

    ''' <summary>
    ''' Loads text id 1202 for True and 1201 for False.
    ''' </summary>
    Public Function GetTextForBool(ByVal pbVal As Boolean) As String
        Dim strResult As String
        Const PROC_NAME As String = "GetTextForBool"

        On Error GoTo ErrorHandler

        CalBase.utils.Log("entering", CLASS_NAME, PROC_NAME)

        If pbVal Then
            strResult = ExLoadResString(1202)
        Else
            strResult = ExLoadResString(1201)
        End If


hExit_GetTextForBool:
        GetTextForBool = strResult

        CalBase.utils.Log("leaving: result=<" & strResult & ">", CLASS_NAME, PROC_NAME)

        Exit Function

ErrorHandler:
        Call CalBase.ErrorHandler.sapError(CLASS_NAME, PROC_NAME)
        Resume hExit_GetTextForBool
    End Function

    ''' <summary>
    ''' Maps the known user property names to text ids 1100 to 1104 and returns "" for any other
    ''' name.
    ''' </summary>
    Public Function GetUPName(ByVal pstrInput As String) As String
        Dim intRes As Short
        Dim strResult As String

        On Error GoTo ErrorHandler

        CalBase.utils.Log("entering", CLASS_NAME, "GetUPName")

        Select Case pstrInput
            Case "SisterKey"
                intRes = 1100
            Case "AllDayEvent"
                intRes = 1101
            Case "AppointmentType"
                intRes = 1102
            Case "TypeSpecificData"
                intRes = 1103
            Case "ReadOnly"
                intRes = 1104
            Case Else
                intRes = 0
        End Select

        If intRes <> 0 Then
            strResult = ExLoadResString(intRes)
        Else
            strResult = ""
        End If


hExit_GetUPName:
        GetUPName = strResult

        CalBase.utils.Log("leaving: result=<" & strResult & ">", CLASS_NAME, "GetUPName")

        Exit Function

ErrorHandler:
        Call CalBase.ErrorHandler.sapError(CLASS_NAME, "GetUPName")
        Resume hExit_GetUPName
    End Function

    ''' <summary>
    ''' Loads the resource named "ico" plus the id (42 reads "ico42"), which must be an Icon. It
    ''' converts the icon to a Bitmap, disposes the icon and tags the bitmap with the id. A missing
    ''' resource or a failed cast returns Nothing without error. The caller owns the returned
    ''' bitmap.
    ''' </summary>
    Public Function LoadLocalResPicture(ByVal intResID As Integer) As System.Drawing.Bitmap
        Dim objRes As Object
        Dim bmpPicture As System.Drawing.Bitmap

        objRes = Nothing
        bmpPicture = Nothing
        Try
            objRes = My.Resources.ResourceManager.GetObject("ico" + intResID.ToString)
            If Not objRes Is Nothing Then
                bmpPicture = CType(objRes, System.Drawing.Icon).ToBitmap
                CType(objRes, System.Drawing.Icon).Dispose()
                bmpPicture.Tag = intResID
            End If
        Catch
        End Try
        LoadLocalResPicture = bmpPicture
    End Function
End Module
