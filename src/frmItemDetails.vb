' Item-details form whose default indexed setter writes text into _txt_0 for index 0 or _txt_1 for
' index 1, ignoring every other index.
Partial Friend Class frmItemDetails
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
	End Sub

	Default Public WriteOnly Property showtxt(ByVal index As Integer) As String
		Set(ByVal Value As String)
            If index = 0 Then
                _txt_0.Text = Value
            ElseIf index = 1 Then
                _txt_1.Text = Value
            End If
        End Set
    End Property
End Class
