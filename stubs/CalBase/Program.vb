' Stand-in for the calling program's library CalBase, which cannot be had here: its error
' report, text table, log, help viewer and date reading, as this project calls them.
Imports System.Globalization
Imports System.IO

Public Module ErrorHandler
    Private mcolTexts As Dictionary(Of Integer, String)

    ''' <summary>Writes the class, the procedure and the current Err to standard error.</summary>
    Public Sub sapError(ByVal className As String, ByVal procName As String, Optional ByVal message As String = Nothing,
                        Optional ByVal owner As Object = Nothing, Optional ByVal show As Boolean = False,
                        Optional ByVal detail As Object = Nothing, Optional ByVal raise As Boolean = False)
        Console.Error.WriteLine("{0}.{1}: error {2}: {3} {4}", className, procName, Err.Number, Err.Description, message)
    End Sub

    ''' <summary>The text of that id from texts.txt (id, a tab, the text), "" for an id it lacks.</summary>
    Public Function sapText(ByVal id As Integer) As String
        If mcolTexts Is Nothing Then
            mcolTexts = New Dictionary(Of Integer, String)
            Using reader As New StreamReader(GetType(ErrorHandler).Assembly.GetManifestResourceStream("CalBase.texts.txt"))
                Do While reader.Peek() >= 0
                    Dim parts() As String = reader.ReadLine().Split(ControlChars.Tab)
                    If parts.Length = 2 Then mcolTexts(CInt(parts(0))) = parts(1)
                Loop
            End Using
        End If
        Dim text As String = Nothing
        If mcolTexts.TryGetValue(id, text) Then Return text
        Return ""
    End Function
End Module

Public Module utils
    Private Const DATE_FORMAT As String = "yyyy-MM-dd HH:mm"

    Public Sub Log(ByVal message As String, ByVal className As String, ByVal procName As String)
        Trace.WriteLine(className & "." & procName & ": " & message)
    End Sub

    ''' <summary>A plain stand-in for the program's help viewer: shows the topic in a message box.</summary>
    Public Sub ShowHelpFile(ByVal owner As IWin32Window, ByVal topic As String)
        MessageBox.Show(owner, topic, "Help")
    End Sub

    ''' <summary>The date in text of the form yyyy-MM-dd HH:mm; a FormatException for any other.</summary>
    Public Function convertStrToDate(ByVal text As String) As Date
        Return Date.ParseExact(text, DATE_FORMAT, CultureInfo.InvariantCulture)
    End Function
End Module
