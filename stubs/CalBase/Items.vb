' Stand-in for the calling program's library CalBase, which cannot be had here: the calendar
' items, their attendees and user properties, with only the members this project calls.

Public Class Calendar
    Public Enum calendarType
        ctNone = 0
        ctLocal = 1
        ctServer = 2
        ctFile = 3
    End Enum
End Class

Public Class CItem
    Public Subject As String = ""
    Public Description As String = ""
    Public StartDate As String = ""
    Public EndDate As String = ""
    Public Location As String = ""
    Public Transparency As String = ""
    Public Classification As String = ""
    Public LastModified As String = ""
    Public UID As String = ""
    Public SyncAction As Integer
    Public Attendees As New Attendees
    Public UserProperties As New UserProperties

    ''' <summary>
    ''' Copies every field onto dst but its UID; attendees and user properties as fresh copies.
    ''' </summary>
    Public Sub copy(ByVal dst As CItem)
        dst.Subject = Subject
        dst.Description = Description
        dst.StartDate = StartDate
        dst.EndDate = EndDate
        dst.Location = Location
        dst.Transparency = Transparency
        dst.Classification = Classification
        dst.LastModified = LastModified
        dst.SyncAction = SyncAction
        dst.Attendees = New Attendees
        For Each att As Attendee In Attendees
            With dst.Attendees.Add(att.Address)
                .Name = att.Name
                .CUType = att.CUType
                .Role = att.Role
                .Status = att.Status
                .RSVP = att.RSVP
                .Expect = att.Expect
            End With
        Next
        dst.UserProperties = New UserProperties
        For Each prop As KeyValuePair(Of String, UserProperty) In UserProperties.mcolItems
            dst.UserProperties(prop.Key).Value = prop.Value.Value
        Next
    End Sub
End Class

Public Class CItems
    Implements IEnumerable

    Private ReadOnly mcolItems As New List(Of CItem)

    Public Sub Add(ByVal item As CItem)
        mcolItems.Add(item)
    End Sub

    ''' <summary>The item with that UID, or Nothing.</summary>
    Public ReadOnly Property Item(ByVal key As String) As CItem
        Get
            Return mcolItems.Find(Function(cit) cit.UID = key)
        End Get
    End Property

    Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
        Return mcolItems.GetEnumerator()
    End Function
End Class

Public Class UserProperties
    Friend ReadOnly mcolItems As New Dictionary(Of String, UserProperty)

    ''' <summary>The property of that name, added empty where the item has none.</summary>
    Default Public ReadOnly Property Item(ByVal name As String) As UserProperty
        Get
            If Not mcolItems.ContainsKey(name) Then mcolItems.Add(name, New UserProperty)
            Return mcolItems(name)
        End Get
    End Property
End Class

Public Class UserProperty
    Public Value As Object

    Public Property StringValue As String
        Get
            If Value Is Nothing Then Return ""
            Return CStr(Value)
        End Get
        Set(ByVal text As String)
            Value = text
        End Set
    End Property

    Public ReadOnly Property BooleanValue As Boolean
        Get
            Return StringValue <> "" AndAlso CBool(Value)
        End Get
    End Property
End Class

Public Class Attendees
    Implements IEnumerable

    Private ReadOnly mcolItems As New List(Of Attendee)

    Public Function Add(ByVal address As String) As Attendee
        Dim att As New Attendee With {.Address = address}
        mcolItems.Add(att)
        Return att
    End Function

    Public ReadOnly Property Count As Integer
        Get
            Return mcolItems.Count
        End Get
    End Property

    Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
        Return mcolItems.GetEnumerator()
    End Function
End Class

Public Class Attendee
    Public Address As String = ""
    Public Name As String = ""
    Public CUType As String = ""
    Public Role As String = ""
    Public Status As String = ""
    Public RSVP As Boolean
    Public Expect As Boolean
End Class
