Option Strict On
Option Explicit On


Namespace My
    
    <Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Editors.SettingsDesigner.SettingsSingleFileGenerator", "8.0.0.0"),  _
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
         Global.System.Configuration.DefaultSettingValueAttribute("English")>  _
        Public Property CurrentLang() As String
            Get
                Return CType(Me("CurrentLang"),String)
            End Get
            Set
                Me("CurrentLang") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Configuration for;Energy meters;Settings;New meter;Delete;Save;Name;Energy;Energ"& _ 
            "y DPT;Power;Power DPT;Fault;Addresses")>  _
        Public Property LangArr_English() As String
            Get
                Return CType(Me("LangArr_English"),String)
            End Get
            Set
                Me("LangArr_English") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Konfiguration för;Energimätare;Inställningar;Ny mätare;Radera;Spara;Beteckning;Ene"& _ 
            "rgi;Energi DPT;Effekt;Effekt DPT;Fel;Adresser")>  _
        Public Property LangArr_Svenska() As String
            Get
                Return CType(Me("LangArr_Svenska"),String)
            End Get
            Set
                Me("LangArr_Svenska") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Konfiguration für;Energie-Meter;Einstellungen;Neuen Meter;Löschen;Sichern;Titel;Ene"& _ 
            "rgie;Energie DPT;Wirkung;Wirkung DPT;Fehler;Adresse")>  _
        Public Property LangArr_Deutsch() As String
            Get
                Return CType(Me("LangArr_Deutsch"),String)
            End Get
            Set
                Me("LangArr_Deutsch") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Here you can define KNX energy meters")>  _
        Public Property Desc_English() As String
            Get
                Return CType(Me("Desc_English"),String)
            End Get
            Set
                Me("Desc_English") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Här kan du ange KNX-adresser för dina energimätare")>  _
        Public Property Desc_Svenska() As String
            Get
                Return CType(Me("Desc_Svenska"),String)
            End Get
            Set
                Me("Desc_Svenska") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Hier können Sie festlegen, KNX-Adressen für Ihre Energie-Meter")>  _
        Public Property Desc_Deutch() As String
            Get
                Return CType(Me("Desc_Deutch"),String)
            End Get
            Set
                Me("Desc_Deutch") = value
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
        Friend ReadOnly Property Settings() As Global.MiniMeterConfiguration.My.MySettings
            Get
                Return Global.MiniMeterConfiguration.My.MySettings.Default
            End Get
        End Property
    End Module
End Namespace
