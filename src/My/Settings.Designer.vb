Option Strict On
Option Explicit On

Namespace My
    
    <Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Editors.SettingsDesigner.SettingsSingleFileGenerator", "17.1.0.0"),  _
     Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Partial Friend NotInheritable Class MySettings
        Inherits Global.System.Configuration.ApplicationSettingsBase
        
        Private Shared defaultInstance As MySettings = CType(Global.System.Configuration.ApplicationSettingsBase.Synchronized(New MySettings()),MySettings)
        
#Region "My.Settings Auto-Save Functionality"
#If _MyType = "WindowsForms" Then
    Private Shared addedHandler As Boolean

    Private Shared addedHandlerLockObject As New Object

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
    Private Shared Sub AutoSaveSettings(ByVal sender As Global.System.Object, ByVal e As Global.System.EventArgs)
        If My.Application.SaveMySettingsOnExit Then
            My.Settings.Save()
        End If
    End Sub
#End If
#End Region
        
        Public Shared ReadOnly Property [Default]() As MySettings
            Get
                
#If _MyType = "WindowsForms" Then
               If Not addedHandler Then
                    SyncLock addedHandlerLockObject
                        If Not addedHandler Then
                            AddHandler My.Application.Shutdown, AddressOf AutoSaveSettings
                            addedHandler = True
                        End If
                    End SyncLock
                End If
#End If
                Return defaultInstance
            End Get
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property APP_FFMPEG() As String
            Get
                Return CType(Me("APP_FFMPEG"),String)
            End Get
            Set
                Me("APP_FFMPEG") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property APP_PROJECT() As String
            Get
                Return CType(Me("APP_PROJECT"),String)
            End Get
            Set
                Me("APP_PROJECT") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property PROCESSORID() As String
            Get
                Return CType(Me("PROCESSORID"),String)
            End Get
            Set
                Me("PROCESSORID") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property USERNAME() As String
            Get
                Return CType(Me("USERNAME"),String)
            End Get
            Set
                Me("USERNAME") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property LASTLOGIN() As Date
            Get
                Return CType(Me("LASTLOGIN"),Date)
            End Get
            Set
                Me("LASTLOGIN") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("index.php?module=site&page=Service&action=NordeNia")>  _
        Public Property API_HOME() As String
            Get
                Return CType(Me("API_HOME"),String)
            End Get
            Set
                Me("API_HOME") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("api.php?module=auth&api=Authenticate&action=Default")>  _
        Public Property API_AUTH() As String
            Get
                Return CType(Me("API_AUTH"),String)
            End Get
            Set
                Me("API_AUTH") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("index.php?module=cmn&page=Index&action=Login&forget_password=1")>  _
        Public Property API_FORGET_PASS() As String
            Get
                Return CType(Me("API_FORGET_PASS"),String)
            End Get
            Set
                Me("API_FORGET_PASS") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("index.php?module=auth&page=Index&action=Register")>  _
        Public Property API_REGISTER() As String
            Get
                Return CType(Me("API_REGISTER"),String)
            End Get
            Set
                Me("API_REGISTER") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("api.php?module=auth&api=Version&action=Default")>  _
        Public Property API_VERSION() As String
            Get
                Return CType(Me("API_VERSION"),String)
            End Get
            Set
                Me("API_VERSION") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("info@contact-desk.example")>  _
        Public Property CONTACT_EMAIL() As String
            Get
                Return CType(Me("CONTACT_EMAIL"),String)
            End Get
            Set
                Me("CONTACT_EMAIL") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property DEBUG_MODE() As Boolean
            Get
                Return CType(Me("DEBUG_MODE"),Boolean)
            End Get
            Set
                Me("DEBUG_MODE") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("255, 255, 128")>  _
        Public Property U_FILL_COLOR() As Global.System.Drawing.Color
            Get
                Return CType(Me("U_FILL_COLOR"),Global.System.Drawing.Color)
            End Get
            Set
                Me("U_FILL_COLOR") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("64, 64, 64")>  _
        Public Property U_BORDER_COLOR() As Global.System.Drawing.Color
            Get
                Return CType(Me("U_BORDER_COLOR"),Global.System.Drawing.Color)
            End Get
            Set
                Me("U_BORDER_COLOR") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("1")>  _
        Public Property U_BORDER_THICKNESS() As Integer
            Get
                Return CType(Me("U_BORDER_THICKNESS"),Integer)
            End Get
            Set
                Me("U_BORDER_THICKNESS") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("100")>  _
        Public Property U_BORDER_OPACITY() As Integer
            Get
                Return CType(Me("U_BORDER_OPACITY"),Integer)
            End Get
            Set
                Me("U_BORDER_OPACITY") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("100")>  _
        Public Property U_FILL_OPACITY() As Integer
            Get
                Return CType(Me("U_FILL_OPACITY"),Integer)
            End Get
            Set
                Me("U_FILL_OPACITY") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("arial")>  _
        Public Property U_TEXT_FONT_NAME() As String
            Get
                Return CType(Me("U_TEXT_FONT_NAME"),String)
            End Get
            Set
                Me("U_TEXT_FONT_NAME") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("12")>  _
        Public Property U_TEXT_FONT_SIZE() As Integer
            Get
                Return CType(Me("U_TEXT_FONT_SIZE"),Integer)
            End Get
            Set
                Me("U_TEXT_FONT_SIZE") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Black")>  _
        Public Property U_TEXT_FONT_COLOR() As Global.System.Drawing.Color
            Get
                Return CType(Me("U_TEXT_FONT_COLOR"),Global.System.Drawing.Color)
            End Get
            Set
                Me("U_TEXT_FONT_COLOR") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Regular")>  _
        Public Property U_TEXT_FONT_STYLE() As Global.System.Drawing.FontStyle
            Get
                Return CType(Me("U_TEXT_FONT_STYLE"),Global.System.Drawing.FontStyle)
            End Get
            Set
                Me("U_TEXT_FONT_STYLE") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("255")>  _
        Public Property U_TEXT_FONT_OPACITY() As Integer
            Get
                Return CType(Me("U_TEXT_FONT_OPACITY"),Integer)
            End Get
            Set
                Me("U_TEXT_FONT_OPACITY") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Solid")>  _
        Public Property U_BORDER_DASH_STYLE() As Global.System.Drawing.Drawing2D.DashStyle
            Get
                Return CType(Me("U_BORDER_DASH_STYLE"),Global.System.Drawing.Drawing2D.DashStyle)
            End Get
            Set
                Me("U_BORDER_DASH_STYLE") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Cyan")>  _
        Public Property U_ANCHOR_POINT_COLOR() As Global.System.Drawing.Color
            Get
                Return CType(Me("U_ANCHOR_POINT_COLOR"),Global.System.Drawing.Color)
            End Get
            Set
                Me("U_ANCHOR_POINT_COLOR") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("1")>  _
        Public Property U_ANCHOR_POINT_BORDER_THICKNESS() As Integer
            Get
                Return CType(Me("U_ANCHOR_POINT_BORDER_THICKNESS"),Integer)
            End Get
            Set
                Me("U_ANCHOR_POINT_BORDER_THICKNESS") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("https://drawing-service.example/app/")>  _
        Public Property API_URL() As String
            Get
                Return CType(Me("API_URL"),String)
            End Get
            Set
                Me("API_URL") = value
            End Set
        End Property
        
        <Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("api.php?module=auth&api=ReportException&action=Default")>  _
        Public ReadOnly Property API_REPORT_EXCEPTION() As String
            Get
                Return CType(Me("API_REPORT_EXCEPTION"),String)
            End Get
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("224, 224, 224")>  _
        Public Property U_SHADOW_COLOR() As Global.System.Drawing.Color
            Get
                Return CType(Me("U_SHADOW_COLOR"),Global.System.Drawing.Color)
            End Get
            Set
                Me("U_SHADOW_COLOR") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("100")>  _
        Public Property U_SHADOW_OPACITY() As Integer
            Get
                Return CType(Me("U_SHADOW_OPACITY"),Integer)
            End Get
            Set
                Me("U_SHADOW_OPACITY") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property PASSWORD() As String
            Get
                Return CType(Me("PASSWORD"),String)
            End Get
            Set
                Me("PASSWORD") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Red")>  _
        Public Property U_LIGHT_CONE_COLOR() As Global.System.Drawing.Color
            Get
                Return CType(Me("U_LIGHT_CONE_COLOR"),Global.System.Drawing.Color)
            End Get
            Set
                Me("U_LIGHT_CONE_COLOR") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property GRAPHIC_CARD_ACCELERATOR() As Boolean
            Get
                Return CType(Me("GRAPHIC_CARD_ACCELERATOR"),Boolean)
            End Get
            Set
                Me("GRAPHIC_CARD_ACCELERATOR") = value
            End Set
        End Property
    End Class
End Namespace

Namespace My
    
    <Global.Microsoft.VisualBasic.HideModuleNameAttribute(),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute()>  _
    Friend Module MySettingsProperty
        
        <Global.System.ComponentModel.Design.HelpKeywordAttribute("My.Settings")>  _
        Friend ReadOnly Property Settings() As Global.NordeNia.My.MySettings
            Get
                Return Global.NordeNia.My.MySettings.Default
            End Get
        End Property
    End Module
End Namespace
