''' <summary>
''' Tests for module helpers that compare and copy appointment items, build resource strings and
''' action names from the global calendar names, link master and slave items through the SisterKey
''' user property, and turn date text into sortable strings. Tests that read gstrMasterName set it
''' first.
''' </summary>
Public Class ModUtilsTests

    <Fact>
    Sub CompareApptsCountsDifferingFields()
        Dim cit1 = NewItem("M1", "Review", 9, glngActionChangeS)
        Dim cit2 = NewItem("S1", "Review moved", 9)
        cit1.Location = "Room 1"
        cit2.LastModified = "2026-12-01 08:00"
        ' The two items differ in subject, location and LastModified; counting all fields gives 4.
        Assert.Equal(4, CompareAppts(cit1, cit2))
        ' Passing False lowers the same comparison to 2.
        Assert.Equal(2, CompareAppts(cit1, cit2, False))
        ' A missing second item yields -1 instead of a count.
        Assert.Equal(-1, CompareAppts(cit1, Nothing))
        cit2.Attendees.Add("a@example.org")
        ' One added attendee raises the count by one.
        Assert.Equal(3, CompareAppts(cit1, cit2, False))
    End Sub

    <Fact>
    Sub CopyApptKeepsLastModifiedUnlessAll()
        Dim citSrc = NewItem("M1", "Review", 9)
        Dim citDst = NewItem("S1", "Old", 10)
        citSrc.LastModified = "2026-12-02 10:00"
        citDst.LastModified = "2026-12-01 08:00"
        ' With False, the subject is copied but the destination keeps its LastModified.
        CopyAppt(citSrc, citDst, False)
        Assert.Equal("Review", citDst.Subject)
        Assert.Equal("2026-12-01 08:00", citDst.LastModified)
        CopyAppt(citSrc, citDst)
        Assert.Equal("2026-12-02 10:00", citDst.LastModified)
    End Sub

    <Fact>
    Sub ExLoadResStringFillsCalendarNames()
        gstrMasterName = "Home"
        gstrSlaveName = "Office"
        Assert.Equal("Differences between Home and Office", ExLoadResString(TXT_FORM_DETAILS_CAPTION_BOTH))
        ' An unknown resource id yields an empty string.
        Assert.Equal("", ExLoadResString(9999))
        Assert.Equal("Server calendar", GetCalendarName(CalBase.Calendar.calendarType.ctServer, False))
    End Sub

    <Fact>
    Sub GetNameForActionTakesSingleBitsOnly()
        gstrMasterName = "Home"
        Assert.Equal("Delete from &both", GetNameForAction(glngActionDeleteB))
        Assert.Equal("Create in Home", GetNameForAction(glngActionCreateM, False))
        ' Only single action bits get a name; glngActionDelete and glngActionNothing map to "".
        Assert.Equal("", GetNameForAction(glngActionDelete))
        Assert.Equal("", GetNameForAction(glngActionNothing))
    End Sub

    <Fact>
    Sub UpdateSisterKeyInformationFillsMissingBackLink()
        Dim citMaster = NewItem("M1", "Review", 9)
        Dim citSlave = NewItem("S1", "Review", 9)
        ' Only the master points at its sister, so the update must fill the slave's back-link.
        citMaster.UserProperties("SisterKey").StringValue = "S1"
        UpdateSisterKeyInformation(Items(citMaster), Items(citSlave))
        Assert.Equal("M1", citSlave.UserProperties("SisterKey").StringValue)
        Assert.Same(citMaster, GetSisterCItemInCItems(citSlave, Items(citMaster)))
    End Sub

    <Fact>
    Sub GetSortTimeStringSortsAsText()
        ' The date is written digit by digit and seconds are padded to "00"; unparsable text gives
        ' "".
        Assert.Equal("20261216093000", GetSortTimeString("2026-12-16 09:30"))
        Assert.Equal("", GetSortTimeString("tomorrow"))
    End Sub
End Class
