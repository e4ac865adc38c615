Namespace My

    ' The program's settings, kept per user between runs.
    Partial Friend NotInheritable Class MySettings
        Inherits Global.System.Configuration.ApplicationSettingsBase

        Private Shared defaultInstance As MySettings = CType(Global.System.Configuration.ApplicationSettingsBase.Synchronized(New MySettings()), MySettings)

        Public Shared ReadOnly Property [Default]() As MySettings
            Get
                Return defaultInstance
            End Get
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("printer.spool")>
        Public Property PrinterName() As String
            Get
                Return CType(Me("PrinterName"), String)
            End Get
            Set
                Me("PrinterName") = Value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("reader.tags")>
        Public Property ReaderAddress() As String
            Get
                Return CType(Me("ReaderAddress"), String)
            End Get
            Set
                Me("ReaderAddress") = Value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("False")>
        Public Property RFIDReaderLowPowerMode() As Boolean
            Get
                Return CType(Me("RFIDReaderLowPowerMode"), Boolean)
            End Get
            Set
                Me("RFIDReaderLowPowerMode") = Value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("30")>
        Public Property ReadPower() As Double
            Get
                Return CType(Me("ReadPower"), Double)
            End Get
            Set
                Me("ReadPower") = Value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("ItemLibrary.csv")>
        Public Property ItemLibraryPath() As String
            Get
                Return CType(Me("ItemLibraryPath"), String)
            End Get
            Set
                Me("ItemLibraryPath") = Value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("E3B0C44298FC1C149AFBF4C8996FB92427AE41E4649B934CA495991B7852B855")>
        Public Property AdministratorPassword() As String
            Get
                Return CType(Me("AdministratorPassword"), String)
            End Get
            Set
                Me("AdministratorPassword") = Value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("60")>
        Public Property EpcHeader() As Byte
            Get
                Return CType(Me("EpcHeader"), Byte)
            End Get
            Set
                Me("EpcHeader") = Value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("1")>
        Public Property EpcFilter() As Byte
            Get
                Return CType(Me("EpcFilter"), Byte)
            End Get
            Set
                Me("EpcFilter") = Value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("0")>
        Public Property EpcPartition() As Byte
            Get
                Return CType(Me("EpcPartition"), Byte)
            End Get
            Set
                Me("EpcPartition") = Value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("06:00:00")>
        Public Property ShiftOneStart() As Global.System.TimeSpan
            Get
                Return CType(Me("ShiftOneStart"), Global.System.TimeSpan)
            End Get
            Set
                Me("ShiftOneStart") = Value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("14:00:00")>
        Public Property ShiftTwoStart() As Global.System.TimeSpan
            Get
                Return CType(Me("ShiftTwoStart"), Global.System.TimeSpan)
            End Get
            Set
                Me("ShiftTwoStart") = Value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), Global.System.Configuration.DefaultSettingValueAttribute("22:00:00")>
        Public Property ShiftThreeStart() As Global.System.TimeSpan
            Get
                Return CType(Me("ShiftThreeStart"), Global.System.TimeSpan)
            End Get
            Set
                Me("ShiftThreeStart") = Value
            End Set
        End Property
    End Class

    Friend Module MySettingsProperty

        Friend ReadOnly Property Settings() As Global.CabineTRACK_Label_Printer.My.MySettings
            Get
                Return Global.CabineTRACK_Label_Printer.My.MySettings.Default
            End Get
        End Property
    End Module
End Namespace
