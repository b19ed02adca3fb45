Option Strict On
Option Explicit On


Namespace My
    
    <Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Editors.SettingsDesigner.SettingsSingleFileGenerator", "8.0.0.0"),  _
     Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Partial Friend NotInheritable Class MySettings
        Inherits Global.System.Configuration.ApplicationSettingsBase
        
        Private Shared defaultInstance As MySettings = CType(Global.System.Configuration.ApplicationSettingsBase.Synchronized(New MySettings), MySettings)
        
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
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("20, 20")>  _
        Public Property winLocation() As Global.System.Drawing.Point
            Get
                Return CType(Me("winLocation"),Global.System.Drawing.Point)
            End Get
            Set
                Me("winLocation") = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("800, 600")>  _
        Public Property winSize() As Global.System.Drawing.Size
            Get
                Return CType(Me("winSize"),Global.System.Drawing.Size)
            End Get
            Set
                Me("winSize") = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Normal")>  _
        Public Property winState() As Global.System.Windows.Forms.FormWindowState
            Get
                Return CType(Me("winState"),Global.System.Windows.Forms.FormWindowState)
            End Get
            Set
                Me("winState") = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("txt")>  _
        Public Property ediFileExt() As String
            Get
                Return CType(Me("ediFileExt"),String)
            End Get
            Set
                Me("ediFileExt") = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Microsoft Sans Serif, 8.25pt")>  _
        Public Property DocFont() As Global.System.Drawing.Font
            Get
                Return CType(Me("DocFont"),Global.System.Drawing.Font)
            End Get
            Set
                Me("DocFont") = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Microsoft Sans Serif, 8.25pt")>  _
        Public Property SmaFont() As Global.System.Drawing.Font
            Get
                Return CType(Me("SmaFont"),Global.System.Drawing.Font)
            End Get
            Set
                Me("SmaFont") = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Microsoft Sans Serif, 8.25pt")>  _
        Public ReadOnly Property DefaultFont() As Global.System.Drawing.Font
            Get
                Return CType(Me("DefaultFont"),Global.System.Drawing.Font)
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("True")>  _
        Public Property bExpandISA() As Boolean
            Get
                Return CType(Me("bExpandISA"),Boolean)
            End Get
            Set
                Me("bExpandISA") = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("True")>  _
        Public Property bExpandGS() As Boolean
            Get
                Return CType(Me("bExpandGS"),Boolean)
            End Get
            Set
                Me("bExpandGS") = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("True")>  _
        Public Property bExpandST() As Boolean
            Get
                Return CType(Me("bExpandST"),Boolean)
            End Get
            Set
                Me("bExpandST") = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("GreenYellow")>  _
        Public Property DocNodeColor() As Global.System.Drawing.Color
            Get
                Return CType(Me("DocNodeColor"),Global.System.Drawing.Color)
            End Get
            Set
                Me("DocNodeColor") = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("White")>  _
        Public Property DocBackColor() As Global.System.Drawing.Color
            Get
                Return CType(Me("DocBackColor"),Global.System.Drawing.Color)
            End Get
            Set
                Me("DocBackColor") = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Yellow")>  _
        Public Property SmaNodeColor() As Global.System.Drawing.Color
            Get
                Return CType(Me("SmaNodeColor"),Global.System.Drawing.Color)
            End Get
            Set
                Me("SmaNodeColor") = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("White")>  _
        Public Property SmaBackColor() As Global.System.Drawing.Color
            Get
                Return CType(Me("SmaBackColor"),Global.System.Drawing.Color)
            End Get
            Set
                Me("SmaBackColor") = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("GreenYellow")>  _
        Public ReadOnly Property DefDocNodeColor() As Global.System.Drawing.Color
            Get
                Return CType(Me("DefDocNodeColor"),Global.System.Drawing.Color)
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("White")>  _
        Public ReadOnly Property DefDocBackColor() As Global.System.Drawing.Color
            Get
                Return CType(Me("DefDocBackColor"),Global.System.Drawing.Color)
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Yellow")>  _
        Public ReadOnly Property DefSmaNodeColor() As Global.System.Drawing.Color
            Get
                Return CType(Me("DefSmaNodeColor"),Global.System.Drawing.Color)
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("White")>  _
        Public ReadOnly Property DefSmaBackColor() As Global.System.Drawing.Color
            Get
                Return CType(Me("DefSmaBackColor"),Global.System.Drawing.Color)
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("White")>  _
        Public Property CustomerColor0() As Global.System.Drawing.Color
            Get
                Return CType(Me("CustomerColor0"),Global.System.Drawing.Color)
            End Get
            Set
                Me("CustomerColor0") = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("White")>  _
        Public Property CustomerColor1() As Global.System.Drawing.Color
            Get
                Return CType(Me("CustomerColor1"),Global.System.Drawing.Color)
            End Get
            Set
                Me("CustomerColor1") = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("White")>  _
        Public Property CustomerColor2() As Global.System.Drawing.Color
            Get
                Return CType(Me("CustomerColor2"),Global.System.Drawing.Color)
            End Get
            Set
                Me("CustomerColor2") = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("White")>  _
        Public Property CustomerColor3() As Global.System.Drawing.Color
            Get
                Return CType(Me("CustomerColor3"),Global.System.Drawing.Color)
            End Get
            Set
                Me("CustomerColor3") = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("White")>  _
        Public Property CustomerColor4() As Global.System.Drawing.Color
            Get
                Return CType(Me("CustomerColor4"),Global.System.Drawing.Color)
            End Get
            Set
                Me("CustomerColor4") = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("White")>  _
        Public Property CustomerColor5() As Global.System.Drawing.Color
            Get
                Return CType(Me("CustomerColor5"),Global.System.Drawing.Color)
            End Get
            Set
                Me("CustomerColor5") = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("White")>  _
        Public Property CustomerColor6() As Global.System.Drawing.Color
            Get
                Return CType(Me("CustomerColor6"),Global.System.Drawing.Color)
            End Get
            Set
                Me("CustomerColor6") = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("White")>  _
        Public Property CustomerColor7() As Global.System.Drawing.Color
            Get
                Return CType(Me("CustomerColor7"),Global.System.Drawing.Color)
            End Get
            Set
                Me("CustomerColor7") = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("White")>  _
        Public Property CustomerColor8() As Global.System.Drawing.Color
            Get
                Return CType(Me("CustomerColor8"),Global.System.Drawing.Color)
            End Get
            Set
                Me("CustomerColor8") = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("White")>  _
        Public Property CustomerColor9() As Global.System.Drawing.Color
            Get
                Return CType(Me("CustomerColor9"),Global.System.Drawing.Color)
            End Get
            Set
                Me("CustomerColor9") = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("White")>  _
        Public Property CustomerColor10() As Global.System.Drawing.Color
            Get
                Return CType(Me("CustomerColor10"),Global.System.Drawing.Color)
            End Get
            Set
                Me("CustomerColor10") = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("White")>  _
        Public Property CustomerColor11() As Global.System.Drawing.Color
            Get
                Return CType(Me("CustomerColor11"),Global.System.Drawing.Color)
            End Get
            Set
                Me("CustomerColor11") = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("White")>  _
        Public Property CustomerColor12() As Global.System.Drawing.Color
            Get
                Return CType(Me("CustomerColor12"),Global.System.Drawing.Color)
            End Get
            Set
                Me("CustomerColor12") = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("White")>  _
        Public Property CustomerColor13() As Global.System.Drawing.Color
            Get
                Return CType(Me("CustomerColor13"),Global.System.Drawing.Color)
            End Get
            Set
                Me("CustomerColor13") = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("White")>  _
        Public Property CustomerColor14() As Global.System.Drawing.Color
            Get
                Return CType(Me("CustomerColor14"),Global.System.Drawing.Color)
            End Get
            Set
                Me("CustomerColor14") = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("White")>  _
        Public Property CustomerColor15() As Global.System.Drawing.Color
            Get
                Return CType(Me("CustomerColor15"),Global.System.Drawing.Color)
            End Get
            Set
                Me("CustomerColor15") = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("C:\Program Files\Vendor\Codeset Lookup Program\CodeLookupClient.exe")>  _
        Public Property CodeLookupProgram() As String
            Get
                Return CType(Me("CodeLookupProgram"),String)
            End Get
            Set
                Me("CodeLookupProgram") = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("*+~|{}")>  _
        Public ReadOnly Property Delimiters() As String
            Get
                Return CType(Me("Delimiters"),String)
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0x0D0x0A~'@0x15")>  _
        Public ReadOnly Property SeLimiters() As String
            Get
                Return CType(Me("SeLimiters"),String)
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.ApplicationScopedSettingAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("www.vendor.example")>  _
        Public ReadOnly Property CompanyWebURL() As String
            Get
                Return CType(Me("CompanyWebURL"),String)
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property OpenInitPath() As String
            Get
                Return CType(Me("OpenInitPath"),String)
            End Get
            Set
                Me("OpenInitPath") = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("240")>  _
        Public Property nDocWinWidth() As Integer
            Get
                Return CType(Me("nDocWinWidth"),Integer)
            End Get
            Set
                Me("nDocWinWidth") = value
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
        Friend ReadOnly Property Settings() As Global.My.MySettings
            Get
                Return Global.My.MySettings.Default
            End Get
        End Property
    End Module
End Namespace
