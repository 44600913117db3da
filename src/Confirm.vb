''' <summary>
''' Copies a caller's confirmation and conflict item collections, sync direction and master/slave
''' calendar types into shared module fields, then shows the frmConfirmations dialog through
''' Evaluate. All the properties must be set before Evaluate is called. Evaluate refuses to open the
''' dialog if the direction or either calendar type is zero, or if all four collections are Nothing.
''' It returns True only for an OK result. Because the setters write module fields rather than
''' instance fields, every Confirm instance shares one set of values, and the last write wins.
''' </summary>
<System.Runtime.InteropServices.ProgId("Confirm_NET.Confirm")> _
Public Class Confirm
	Private Const CLASS_NAME As String = "Confirm"

    ''' <summary>
    ''' Holds the cursor that was current when Evaluate started, so the outer Finally can put it
    ''' back even if the dialog throws.
    ''' </summary>
    Private mmpcSave As System.Windows.Forms.Cursor

    ''' <summary>
    ''' Each setter stores straight into a modUtils field and keeps no copy on this instance.
    ''' </summary>
    Public WriteOnly Property ConfirmMasterCItems() As CalBase.CItems
        Set(ByVal Value As CalBase.CItems)
            gcolMasterConfirms = Value
        End Set
    End Property

    Public WriteOnly Property ConfirmSlaveCItems() As CalBase.CItems
        Set(ByVal Value As CalBase.CItems)
            gcolSlaveConfirms = Value
        End Set
    End Property

    Public WriteOnly Property ConflictMasterCItems() As CalBase.CItems
        Set(ByVal Value As CalBase.CItems)
            gcolMasterConflicts = Value
        End Set
    End Property

    Public WriteOnly Property ConflictSlaveCItems() As CalBase.CItems
        Set(ByVal Value As CalBase.CItems)
            gcolSlaveConflicts = Value
        End Set
    End Property

    Public WriteOnly Property Direction() As CalSyncProperties.Properties.csyncDirection
        Set(ByVal Value As CalSyncProperties.Properties.csyncDirection)
            gcspDirection = Value
        End Set
    End Property

    Public WriteOnly Property MasterType() As CalBase.Calendar.calendarType
        Set(ByVal Value As CalBase.Calendar.calendarType)
            gcalMasterType = Value
        End Set
    End Property

    Public WriteOnly Property SlaveType() As CalBase.Calendar.calendarType
        Set(ByVal Value As CalBase.Calendar.calendarType)
            gcalSlaveType = Value
        End Set
    End Property

    Public Function Evaluate() As Boolean
        Dim frmConfirm As frmConfirmations

        ' The operands are combined with non-short-circuit Or/And. Every operand is a plain
        ' comparison or an Is Nothing test, so evaluating all of them cannot fail.
        If gcspDirection = 0 Or gcalMasterType = 0 Or gcalSlaveType = 0 Or (gcolMasterConfirms Is Nothing And gcolSlaveConfirms Is Nothing And gcolMasterConflicts Is Nothing And gcolSlaveConflicts Is Nothing) Then
            Call CalBase.ErrorHandler.sapError(CLASS_NAME, "Evaluate")
            Return False
        End If

        Try
            mmpcSave = System.Windows.Forms.Cursor.Current
            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Arrow

            ' Starts at Nothing so that the Finally can tell whether the form was actually
            ' constructed before it tries to dispose it.
            frmConfirm = Nothing

            Try
                frmConfirm = New frmConfirmations

                ' Cancel, closing the window or any other dialog result all give False.
                Return (frmConfirm.ShowDialog = System.Windows.Forms.DialogResult.OK)
            Finally
                If Not IsNothing(frmConfirm) Then
                    Try
                        ' Errors from Dispose are swallowed so that they cannot replace the value
                        ' already being returned or an exception already in flight.
                        frmConfirm.Dispose()
                    Catch
                    End Try
                    frmConfirm = Nothing
                End If
            End Try

        Finally
            System.Windows.Forms.Cursor.Current = mmpcSave
        End Try
    End Function

	Public Sub New()
		' Because the fields are module-level, constructing a new Confirm clears the direction and
		' collections left by any earlier instance. It leaves MasterType and SlaveType as they
		' were.
		Direction = 0
		gcolMasterConfirms = Nothing
		gcolSlaveConfirms = Nothing
		gcolMasterConflicts = Nothing
		gcolSlaveConflicts = Nothing
    End Sub

End Class
