Namespace My
    
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Editors.SettingsDesigner.SettingsSingleFileGenerator", "8.0.0.0"),  _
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
         Global.System.Configuration.DefaultSettingValueAttribute("722, 43")>  _
        Public Property lstPrompt_Size() As Global.System.Drawing.Size
            Get
                Return CType(Me("lstPrompt_Size"),Global.System.Drawing.Size)
            End Get
            Set
                Me("lstPrompt_Size") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("722, 18")>  _
        Public Property lblCom_Size() As Global.System.Drawing.Size
            Get
                Return CType(Me("lblCom_Size"),Global.System.Drawing.Size)
            End Get
            Set
                Me("lblCom_Size") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("True")>  _
        Public Property PromptShowInputFormat() As Boolean
            Get
                Return CType(Me("PromptShowInputFormat"),Boolean)
            End Get
            Set
                Me("PromptShowInputFormat") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0.0000001")>  _
        Public Property Leniancy() As Decimal
            Get
                Return CType(Me("Leniancy"),Decimal)
            End Get
            Set
                Me("Leniancy") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("True")>  _
        Public Property AntiAlias() As Boolean
            Get
                Return CType(Me("AntiAlias"),Boolean)
            End Get
            Set
                Me("AntiAlias") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0")>  _
        Public Property ZoomExtentsPadding() As Byte
            Get
                Return CType(Me("ZoomExtentsPadding"),Byte)
            End Get
            Set
                Me("ZoomExtentsPadding") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property ZoomExtentsOnOpen() As Boolean
            Get
                Return CType(Me("ZoomExtentsOnOpen"),Boolean)
            End Get
            Set
                Me("ZoomExtentsOnOpen") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("True")>  _
        Public Property UpgradeSettings() As Boolean
            Get
                Return CType(Me("UpgradeSettings"),Boolean)
            End Get
            Set
                Me("UpgradeSettings") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("45")>  _
        Public Property SnapAngleDegrees() As Decimal
            Get
                Return CType(Me("SnapAngleDegrees"),Decimal)
            End Get
            Set
                Me("SnapAngleDegrees") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Black")>  _
        Public Property BackgroundColor() As Global.System.Drawing.Color
            Get
                Return CType(Me("BackgroundColor"),Global.System.Drawing.Color)
            End Get
            Set
                Me("BackgroundColor") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("White")>  _
        Public Property ObjectColor() As Global.System.Drawing.Color
            Get
                Return CType(Me("ObjectColor"),Global.System.Drawing.Color)
            End Get
            Set
                Me("ObjectColor") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("1")>  _
        Public Property ObjectLineWidth() As Single
            Get
                Return CType(Me("ObjectLineWidth"),Single)
            End Get
            Set
                Me("ObjectLineWidth") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("0")>  _
        Public Property CursorColor() As Byte
            Get
                Return CType(Me("CursorColor"),Byte)
            End Get
            Set
                Me("CursorColor") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("OrangeRed")>  _
        Public Property SnapSymbolColor() As Global.System.Drawing.Color
            Get
                Return CType(Me("SnapSymbolColor"),Global.System.Drawing.Color)
            End Get
            Set
                Me("SnapSymbolColor") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("10")>  _
        Public Property SnapSymbolSize() As Byte
            Get
                Return CType(Me("SnapSymbolSize"),Byte)
            End Get
            Set
                Me("SnapSymbolSize") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("LightGreen")>  _
        Public Property SnapParallelColor() As Global.System.Drawing.Color
            Get
                Return CType(Me("SnapParallelColor"),Global.System.Drawing.Color)
            End Get
            Set
                Me("SnapParallelColor") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("DeepSkyBlue")>  _
        Public Property SnapObjectExtensionColor() As Global.System.Drawing.Color
            Get
                Return CType(Me("SnapObjectExtensionColor"),Global.System.Drawing.Color)
            End Get
            Set
                Me("SnapObjectExtensionColor") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("OrangeRed")>  _
        Public Property SnapSnapPointExtensionsColor() As Global.System.Drawing.Color
            Get
                Return CType(Me("SnapSnapPointExtensionsColor"),Global.System.Drawing.Color)
            End Get
            Set
                Me("SnapSnapPointExtensionsColor") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("100")>  _
        Public Property SnapHoverDelay() As Short
            Get
                Return CType(Me("SnapHoverDelay"),Short)
            End Get
            Set
                Me("SnapHoverDelay") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("False")>  _
        Public Property ShowSplashScreen() As Boolean
            Get
                Return CType(Me("ShowSplashScreen"),Boolean)
            End Get
            Set
                Me("ShowSplashScreen") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("50")>  _
        Public Property RadiusAroundPoint() As Decimal
            Get
                Return CType(Me("RadiusAroundPoint"),Decimal)
            End Get
            Set
                Me("RadiusAroundPoint") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Orchid")>  _
        Public Property SnapTangentColor() As Global.System.Drawing.Color
            Get
                Return CType(Me("SnapTangentColor"),Global.System.Drawing.Color)
            End Get
            Set
                Me("SnapTangentColor") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("True")>  _
        Public Property ShowComInfo() As Boolean
            Get
                Return CType(Me("ShowComInfo"),Boolean)
            End Get
            Set
                Me("ShowComInfo") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("True")>  _
        Public Property ShowPropGrid() As Boolean
            Get
                Return CType(Me("ShowPropGrid"),Boolean)
            End Get
            Set
                Me("ShowPropGrid") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("530")>  _
        Public Property spcMain_SplitterDistance() As Integer
            Get
                Return CType(Me("spcMain_SplitterDistance"),Integer)
            End Get
            Set
                Me("spcMain_SplitterDistance") = value
            End Set
        End Property
    End Class
End Namespace

Namespace My
    
    <Global.Microsoft.VisualBasic.HideModuleNameAttribute(),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Friend Module MySettingsProperty
        
        <Global.System.ComponentModel.Design.HelpKeywordAttribute("My.Settings")>  _
        Friend ReadOnly Property Settings() As Global.MyCAD.My.MySettings
            Get
                Return Global.MyCAD.My.MySettings.Default
            End Get
        End Property
    End Module
End Namespace
