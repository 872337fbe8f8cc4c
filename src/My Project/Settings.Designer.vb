Namespace My

    <Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute()> _
    Partial Friend NotInheritable Class MySettings
        Inherits Global.System.Configuration.ApplicationSettingsBase

        Private Shared defaultInstance As MySettings = CType(Global.System.Configuration.ApplicationSettingsBase.Synchronized(New MySettings), MySettings)

        Public Shared ReadOnly Property [Default]() As MySettings
            Get
                Return defaultInstance
            End Get
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("2")> _
        Public Property snowSmoothness() As Integer
            Get
                Return CType(Me("snowSmoothness"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("snowSmoothness") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("10")> _
        Public Property heightVariance() As Integer
            Get
                Return CType(Me("heightVariance"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("heightVariance") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("10")> _
        Public Property minimumHeight() As Integer
            Get
                Return CType(Me("minimumHeight"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("minimumHeight") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("5")> _
        Public Property waviness() As Integer
            Get
                Return CType(Me("waviness"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("waviness") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("0")> _
        Public Property direction() As Integer
            Get
                Return CType(Me("direction"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("direction") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("10")> _
        Public Property evaporation() As Integer
            Get
                Return CType(Me("evaporation"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("evaporation") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("2000")> _
        Public Property snowAmount() As Integer
            Get
                Return CType(Me("snowAmount"), Integer)
            End Get
            Set(ByVal value As Integer)
                Me("snowAmount") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("True")> _
        Public Property doesLay() As Boolean
            Get
                Return CType(Me("doesLay"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me("doesLay") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("False")> _
        Public Property displayFPS() As Boolean
            Get
                Return CType(Me("displayFPS"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me("displayFPS") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("False")> _
        Public Property debug() As Boolean
            Get
                Return CType(Me("debug"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me("debug") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("True")> _
        Public Property showText() As Boolean
            Get
                Return CType(Me("showText"), Boolean)
            End Get
            Set(ByVal value As Boolean)
                Me("showText") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("1")> _
        Public Property speed() As Double
            Get
                Return CType(Me("speed"), Double)
            End Get
            Set(ByVal value As Double)
                Me("speed") = value
            End Set
        End Property

        <Global.System.Configuration.UserScopedSettingAttribute(), _
         Global.System.Configuration.DefaultSettingValueAttribute("Merry Christmas from caldenia.co.uk!")> _
        Public Property displayText() As String
            Get
                Return CType(Me("displayText"), String)
            End Get
            Set(ByVal value As String)
                Me("displayText") = value
            End Set
        End Property
    End Class

    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()> _
    Friend Module MySettingsProperty
        Friend ReadOnly Property Settings() As Global.telbeNo.My.MySettings
            Get
                Return Global.telbeNo.My.MySettings.Default
            End Get
        End Property
    End Module
End Namespace
