Namespace UserCommands
Public Class UserCommandDialog

    Friend _isInitialized As Boolean

    ''' <summary>
    ''' The dialog's controls stay Nothing until InitializeComponent creates them.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

End Class
End Namespace
