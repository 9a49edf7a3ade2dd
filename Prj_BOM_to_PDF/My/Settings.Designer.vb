Namespace My
    
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Editors.SettingsDesigner.SettingsSingleFileGenerator", "17.9.0.0"),  _
     Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
    Partial Friend NotInheritable Class MySettings
        Inherits Global.System.Configuration.ApplicationSettingsBase
        
        Private Shared defaultInstance As MySettings = CType(Global.System.Configuration.ApplicationSettingsBase.Synchronized(New MySettings()),MySettings)
        
        Public Shared ReadOnly Property [Default]() As MySettings
            Get
                Return defaultInstance
            End Get
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("BottomLeft")>  _
        Public Property WatermarkLocation() As String
            Get
                Return CType(Me("WatermarkLocation"),String)
            End Get
            Set
                Me("WatermarkLocation") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("50")>  _
        Public Property WatermarkYOffset() As String
            Get
                Return CType(Me("WatermarkYOffset"),String)
            End Get
            Set
                Me("WatermarkYOffset") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("50")>  _
        Public Property WatermarkXOffset() As String
            Get
                Return CType(Me("WatermarkXOffset"),String)
            End Get
            Set
                Me("WatermarkXOffset") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("50")>  _
        Public Property WatermarkTextSize() As String
            Get
                Return CType(Me("WatermarkTextSize"),String)
            End Get
            Set
                Me("WatermarkTextSize") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Times New Roman")>  _
        Public Property WatermarkFont() As String
            Get
                Return CType(Me("WatermarkFont"),String)
            End Get
            Set
                Me("WatermarkFont") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Purple")>  _
        Public Property WatermarkColor() As Global.System.Drawing.Color
            Get
                Return CType(Me("WatermarkColor"),Global.System.Drawing.Color)
            End Get
            Set
                Me("WatermarkColor") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("400")>  _
        Public Property PDFVectorResolution() As Integer
            Get
                Return CType(Me("PDFVectorResolution"),Integer)
            End Get
            Set
                Me("PDFVectorResolution") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("1")>  _
        Public Property PDFLineweight() As Integer
            Get
                Return CType(Me("PDFLineweight"),Integer)
            End Get
            Set
                Me("PDFLineweight") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("1")>  _
        Public Property PDFAllColorsAsBlack() As Integer
            Get
                Return CType(Me("PDFAllColorsAsBlack"),Integer)
            End Get
            Set
                Me("PDFAllColorsAsBlack") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("40")>  _
        Public Property FSizeYOffset() As String
            Get
                Return CType(Me("FSizeYOffset"),String)
            End Get
            Set
                Me("FSizeYOffset") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("40")>  _
        Public Property FSizeXOffset() As String
            Get
                Return CType(Me("FSizeXOffset"),String)
            End Get
            Set
                Me("FSizeXOffset") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("40")>  _
        Public Property FSizeWMSize() As String
            Get
                Return CType(Me("FSizeWMSize"),String)
            End Get
            Set
                Me("FSizeWMSize") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("35")>  _
        Public Property ESizeYOffset() As String
            Get
                Return CType(Me("ESizeYOffset"),String)
            End Get
            Set
                Me("ESizeYOffset") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("35")>  _
        Public Property ESizeXOffset() As String
            Get
                Return CType(Me("ESizeXOffset"),String)
            End Get
            Set
                Me("ESizeXOffset") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("35")>  _
        Public Property ESizeWMSize() As String
            Get
                Return CType(Me("ESizeWMSize"),String)
            End Get
            Set
                Me("ESizeWMSize") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("30")>  _
        Public Property DSizeYOffset() As String
            Get
                Return CType(Me("DSizeYOffset"),String)
            End Get
            Set
                Me("DSizeYOffset") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("30")>  _
        Public Property DSizeXOffset() As String
            Get
                Return CType(Me("DSizeXOffset"),String)
            End Get
            Set
                Me("DSizeXOffset") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("30")>  _
        Public Property DSizeWMSize() As String
            Get
                Return CType(Me("DSizeWMSize"),String)
            End Get
            Set
                Me("DSizeWMSize") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("38")>  _
        Public Property CustomSizeMMYOffset() As String
            Get
                Return CType(Me("CustomSizeMMYOffset"),String)
            End Get
            Set
                Me("CustomSizeMMYOffset") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("38")>  _
        Public Property CustomSizeMMXOffset() As String
            Get
                Return CType(Me("CustomSizeMMXOffset"),String)
            End Get
            Set
                Me("CustomSizeMMXOffset") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("39")>  _
        Public Property CustomSizeMMWMSize() As String
            Get
                Return CType(Me("CustomSizeMMWMSize"),String)
            End Get
            Set
                Me("CustomSizeMMWMSize") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("750")>  _
        Public Property CustomSizeMMWidth() As String
            Get
                Return CType(Me("CustomSizeMMWidth"),String)
            End Get
            Set
                Me("CustomSizeMMWidth") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("500")>  _
        Public Property CustomSizeMMHeight() As String
            Get
                Return CType(Me("CustomSizeMMHeight"),String)
            End Get
            Set
                Me("CustomSizeMMHeight") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("35")>  _
        Public Property CustomSizeInchYOffset() As String
            Get
                Return CType(Me("CustomSizeInchYOffset"),String)
            End Get
            Set
                Me("CustomSizeInchYOffset") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("35")>  _
        Public Property CustomSizeInchXOffset() As String
            Get
                Return CType(Me("CustomSizeInchXOffset"),String)
            End Get
            Set
                Me("CustomSizeInchXOffset") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("35")>  _
        Public Property CustomSizeInchWMSize() As String
            Get
                Return CType(Me("CustomSizeInchWMSize"),String)
            End Get
            Set
                Me("CustomSizeInchWMSize") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("40")>  _
        Public Property CustomSizeInchWidth() As String
            Get
                Return CType(Me("CustomSizeInchWidth"),String)
            End Get
            Set
                Me("CustomSizeInchWidth") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("30")>  _
        Public Property CustomSizeInchHeight() As String
            Get
                Return CType(Me("CustomSizeInchHeight"),String)
            End Get
            Set
                Me("CustomSizeInchHeight") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("25")>  _
        Public Property CSizeYOffset() As String
            Get
                Return CType(Me("CSizeYOffset"),String)
            End Get
            Set
                Me("CSizeYOffset") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("25")>  _
        Public Property CSizeXOffset() As String
            Get
                Return CType(Me("CSizeXOffset"),String)
            End Get
            Set
                Me("CSizeXOffset") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("25")>  _
        Public Property CSizeWMSize() As String
            Get
                Return CType(Me("CSizeWMSize"),String)
            End Get
            Set
                Me("CSizeWMSize") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("20")>  _
        Public Property BSizeYOffset() As String
            Get
                Return CType(Me("BSizeYOffset"),String)
            End Get
            Set
                Me("BSizeYOffset") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("20")>  _
        Public Property BSizeXOffset() As String
            Get
                Return CType(Me("BSizeXOffset"),String)
            End Get
            Set
                Me("BSizeXOffset") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("20")>  _
        Public Property BSizeWMSize() As String
            Get
                Return CType(Me("BSizeWMSize"),String)
            End Get
            Set
                Me("BSizeWMSize") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("BOMQty")>  _
        Public Property BOMQtyPropName() As String
            Get
                Return CType(Me("BOMQtyPropName"),String)
            End Get
            Set
                Me("BOMQtyPropName") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property BOMPath() As String
            Get
                Return CType(Me("BOMPath"),String)
            End Get
            Set
                Me("BOMPath") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("HasDWG")>  _
        Public Property BOMHasDWGProp() As String
            Get
                Return CType(Me("BOMHasDWGProp"),String)
            End Get
            Set
                Me("BOMHasDWGProp") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("kMicrosoftExcelFormat")>  _
        Public Property BOMExportFormat() As String
            Get
                Return CType(Me("BOMExportFormat"),String)
            End Get
            Set
                Me("BOMExportFormat") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("xlsx")>  _
        Public Property BOMExportExtension() As String
            Get
                Return CType(Me("BOMExportExtension"),String)
            End Get
            Set
                Me("BOMExportExtension") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("15")>  _
        Public Property ASizeYOffset() As String
            Get
                Return CType(Me("ASizeYOffset"),String)
            End Get
            Set
                Me("ASizeYOffset") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("15")>  _
        Public Property ASizeXOffset() As String
            Get
                Return CType(Me("ASizeXOffset"),String)
            End Get
            Set
                Me("ASizeXOffset") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("15")>  _
        Public Property ASizeWMSize() As String
            Get
                Return CType(Me("ASizeWMSize"),String)
            End Get
            Set
                Me("ASizeWMSize") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("16")>  _
        Public Property A4YOffset() As String
            Get
                Return CType(Me("A4YOffset"),String)
            End Get
            Set
                Me("A4YOffset") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("16")>  _
        Public Property A4XOffset() As String
            Get
                Return CType(Me("A4XOffset"),String)
            End Get
            Set
                Me("A4XOffset") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("17")>  _
        Public Property A4WMSize() As String
            Get
                Return CType(Me("A4WMSize"),String)
            End Get
            Set
                Me("A4WMSize") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("21")>  _
        Public Property A3YOffset() As String
            Get
                Return CType(Me("A3YOffset"),String)
            End Get
            Set
                Me("A3YOffset") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("21")>  _
        Public Property A3XOffset() As String
            Get
                Return CType(Me("A3XOffset"),String)
            End Get
            Set
                Me("A3XOffset") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("22")>  _
        Public Property A3WMSize() As String
            Get
                Return CType(Me("A3WMSize"),String)
            End Get
            Set
                Me("A3WMSize") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("26")>  _
        Public Property A2YOffset() As String
            Get
                Return CType(Me("A2YOffset"),String)
            End Get
            Set
                Me("A2YOffset") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("26")>  _
        Public Property A2XOffset() As String
            Get
                Return CType(Me("A2XOffset"),String)
            End Get
            Set
                Me("A2XOffset") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("27")>  _
        Public Property A2WMSize() As String
            Get
                Return CType(Me("A2WMSize"),String)
            End Get
            Set
                Me("A2WMSize") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("31")>  _
        Public Property A1YOffset() As String
            Get
                Return CType(Me("A1YOffset"),String)
            End Get
            Set
                Me("A1YOffset") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("31")>  _
        Public Property A1XOffset() As String
            Get
                Return CType(Me("A1XOffset"),String)
            End Get
            Set
                Me("A1XOffset") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("32")>  _
        Public Property A1WMSize() As String
            Get
                Return CType(Me("A1WMSize"),String)
            End Get
            Set
                Me("A1WMSize") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("36")>  _
        Public Property A0YOffset() As String
            Get
                Return CType(Me("A0YOffset"),String)
            End Get
            Set
                Me("A0YOffset") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("36")>  _
        Public Property A0XOffset() As String
            Get
                Return CType(Me("A0XOffset"),String)
            End Get
            Set
                Me("A0XOffset") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("37")>  _
        Public Property A0WMSize() As String
            Get
                Return CType(Me("A0WMSize"),String)
            End Get
            Set
                Me("A0WMSize") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("Vendor")>  _
        Public Property GroupingProperty() As String
            Get
                Return CType(Me("GroupingProperty"),String)
            End Get
            Set
                Me("GroupingProperty") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property AllowFolderNames() As Global.System.Collections.Specialized.StringCollection
            Get
                Dim folderNames As Global.System.Collections.Specialized.StringCollection
                Dim storedValue As Object = Me("AllowFolderNames")
                If storedValue Is Nothing Then
                    folderNames = New Global.System.Collections.Specialized.StringCollection()
                Else
                    folderNames = CType(storedValue,Global.System.Collections.Specialized.StringCollection)
                End If
                Return folderNames
            End Get
            Set
                Me("AllowFolderNames") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property CustomPropertyName() As String
            Get
                Return CType(Me("CustomPropertyName"),String)
            End Get
            Set
                Me("CustomPropertyName") = value
            End Set
        End Property
        
        <Global.System.Configuration.UserScopedSettingAttribute(),  _
         Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.Configuration.DefaultSettingValueAttribute("")>  _
        Public Property StructuringFolders() As Boolean
            Get
                Return CType(Me("StructuringFolders"),Boolean)
            End Get
            Set
                Me("StructuringFolders") = value
            End Set
        End Property
    End Class
End Namespace

Namespace My
    
    <Global.Microsoft.VisualBasic.HideModuleNameAttribute(),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Friend Module MySettingsProperty
        
        <Global.System.ComponentModel.Design.HelpKeywordAttribute("My.Settings")>  _
        Friend ReadOnly Property Settings() As Global.Prj_BOM_to_PDF.My.MySettings
            Get
                Return Global.Prj_BOM_to_PDF.My.MySettings.Default
            End Get
        End Property
    End Module
End Namespace
