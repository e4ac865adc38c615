''' <summary>
''' The program's settings, under the name the code reads them by.
''' </summary>
Public NotInheritable Class App

    Friend Shared ReadOnly Property Configuration As My.MySettings
        Get
            Return My.Settings
        End Get
    End Property
End Class
