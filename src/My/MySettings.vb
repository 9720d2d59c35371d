Namespace My

    ''' <summary>
    ''' Impostazioni utente: SizeXML, legata alla ClientSize di FrmVisualizzaXML.
    ''' </summary>
    Friend NotInheritable Class MySettings
        Inherits Global.System.Configuration.ApplicationSettingsBase

        ''' <summary>
        ''' Synchronized wraps the new instance so that access to it from several threads is
        ''' serialized; Default is the one shared instance.
        ''' </summary>
        Public Shared ReadOnly Property [Default] As MySettings = CType(Synchronized(New MySettings()), MySettings)

        ''' <summary>
        ''' User scoped, so a saved value is kept per user and takes the place of the default, which
        ''' the Size converter reads as width 1240 and height 720.
        ''' </summary>
        <Global.System.Configuration.UserScopedSettingAttribute(),
         Global.System.Configuration.DefaultSettingValueAttribute("1240, 720")>
        Public Property SizeXML() As Global.System.Drawing.Size
            Get
                Return CType(Me("SizeXML"), Global.System.Drawing.Size)
            End Get
            Set(ByVal value As Global.System.Drawing.Size)
                Me("SizeXML") = value
            End Set
        End Property
    End Class
End Namespace
