Namespace My.Resources
    
    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "17.0.0.0"), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.Microsoft.VisualBasic.HideModuleNameAttribute()> _
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Private resourceCulture As Global.System.Globalization.CultureInfo

        '''<summary>
        '''  Returns the cached ResourceManager instance used by this class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("Prj_Inventor_Tools.Resources", GetType(Resources).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property

        '''<summary>
        '''  Overrides the current thread's CurrentUICulture property for all
        '''  resource lookups using this strongly typed resource class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Friend Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set(ByVal value As Global.System.Globalization.CultureInfo)
                resourceCulture = value
            End Set
        End Property

        Friend ReadOnly Property activateKey() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("activateKey", resourceCulture)
                Return CType(obj, System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property AutoSave() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("AutoSave", resourceCulture)
                Return CType(obj, System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property BomToPdf() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("BomToPdf", resourceCulture)
                Return CType(obj, System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property ConvertPDF() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ConvertPDF", resourceCulture)
                Return CType(obj, System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property CopyAssembly() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("CopyAssembly", resourceCulture)
                Return CType(obj, System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property CopyDesing() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("CopyDesing", resourceCulture)
                Return CType(obj, System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property CopyFile() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("CopyFile", resourceCulture)
                Return CType(obj, System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property CopyPart() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("CopyPart", resourceCulture)
                Return CType(obj, System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property cut_copy_paste() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("cut_copy_paste", resourceCulture)
                Return CType(obj, System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property graph_bar() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("graph_bar", resourceCulture)
                Return CType(obj, System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property MakeBolt() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("MakeBolt", resourceCulture)
                Return CType(obj, System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property number1_16() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("number1_16", resourceCulture)
                Return CType(obj, System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property number1_32() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("number1_32", resourceCulture)
                Return CType(obj, System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property number2_16() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("number2_16", resourceCulture)
                Return CType(obj, System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property number2_32() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("number2_32", resourceCulture)
                Return CType(obj, System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property number3_16() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("number3_16", resourceCulture)
                Return CType(obj, System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property number3_32() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("number3_32", resourceCulture)
                Return CType(obj, System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property PathConfigAutoSave() As String
            Get
                Return ResourceManager.GetString("PathConfigAutoSave", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property pdf2() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("pdf2", resourceCulture)
                Return CType(obj, System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property Recovery() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("Recovery", resourceCulture)
                Return CType(obj, System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property RenameF() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("RenameF", resourceCulture)
                Return CType(obj, System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property RenameFile() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("RenameFile", resourceCulture)
                Return CType(obj, System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property ribbons() As String
            Get
                Return ResourceManager.GetString("ribbons", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Scan() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("Scan", resourceCulture)
                Return CType(obj, System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property Scann() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("Scann", resourceCulture)
                Return CType(obj, System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property Screw() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("Screw", resourceCulture)
                Return CType(obj, System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property Statistics() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("Statistics", resourceCulture)
                Return CType(obj, System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property ThreadV2() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ThreadV2", resourceCulture)
                Return CType(obj, System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property ThreadV3() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ThreadV3", resourceCulture)
                Return CType(obj, System.Drawing.Icon)
            End Get
        End Property

        Friend ReadOnly Property Trread() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("Trread", resourceCulture)
                Return CType(obj, System.Drawing.Icon)
            End Get
        End Property
    End Module
End Namespace
