Namespace My.Resources

    ''' <summary>
    ''' The project's own resources, "My Project/Resources.resx".
    ''' </summary>
    Friend Module Resources
        Private mresManager As Global.System.Resources.ResourceManager

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If mresManager Is Nothing Then
                    mresManager = New Global.System.Resources.ResourceManager("CalSyncConfirm.Resources", GetType(Resources).Assembly)
                End If
                Return mresManager
            End Get
        End Property
    End Module

End Namespace
