<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class LANTEBEXConfig
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents Label22 As Label
    Friend WithEvents tbCustomSizeMMHeight As TextBox
    Friend WithEvents tbCustomSizeMMWidth As TextBox
    Friend WithEvents tbCustomMMSizeWMSize As TextBox
    Friend WithEvents tbCustomMMSizeYOffset As TextBox
    Friend WithEvents tbCustomMMSizeXOffset As TextBox
    Friend WithEvents tbA0SizeWMSize As TextBox
    Friend WithEvents tbA0SizeYOffset As TextBox
    Friend WithEvents tbA0SizeXOffset As TextBox
    Friend WithEvents tbA1SizeWMSize As TextBox
    Friend WithEvents tbA1SizeYOffset As TextBox
    Friend WithEvents tbA1SizeXOffset As TextBox
    Friend WithEvents tbA2SizeWMSize As TextBox
    Friend WithEvents tbA2SizeYOffset As TextBox
    Friend WithEvents tbA2SizeXOffset As TextBox
    Friend WithEvents tbA3SizeWMSize As TextBox
    Friend WithEvents tbA3SizeYOffset As TextBox
    Friend WithEvents tbA3SizeXOffset As TextBox
    Friend WithEvents tbA4SizeWMSize As TextBox
    Friend WithEvents tbA4SizeYOffset As TextBox
    Friend WithEvents tbA4SizeXOffset As TextBox
    Friend WithEvents Label23 As Label
    Friend WithEvents Label24 As Label
    Friend WithEvents Label25 As Label
    Friend WithEvents Label26 As Label
    Friend WithEvents Label28 As Label
    Friend WithEvents Label29 As Label
    Friend WithEvents Label30 As Label
    Friend WithEvents Label31 As Label
    Friend WithEvents Label32 As Label
    Friend WithEvents TabControl1 As TabControl
    Friend WithEvents TabPage1 As TabPage
    Friend WithEvents TabPage2 As TabPage
    Friend WithEvents TabPage3 As TabPage
    Friend WithEvents TabPage4 As TabPage
    Friend WithEvents TabPage5 As TabPage
    Friend WithEvents gbx_property As GroupBox
    Friend WithEvents cboiProperties As ComboBox
    Friend WithEvents Label5 As Label
    Friend WithEvents gbx_values As GroupBox
    Friend WithEvents btnAddAllowName As Button
    Friend WithEvents txtAllowName As TextBox
    Friend WithEvents Label6 As Label
    Friend WithEvents lstvAllowNames As ListView
    Friend WithEvents btnDelete As Button
    Friend WithEvents Label33 As Label
    Friend WithEvents Label27 As Label
    Friend WithEvents btn_export_settings As Button
    Friend WithEvents btn_import_settings As Button
    Friend WithEvents Label8 As Label
    Friend WithEvents txt_custom_property As TextBox
    Friend WithEvents cbx_struturing_folders As CheckBox

    ''' <summary>
    ''' Color is a structure, so until something assigns this field it reads as Color.Empty, never
    ''' Nothing.
    ''' </summary>
    Public wmColors As Color
    Private _settingsManager As SettingsManager

    ' Store the original combo items and user-added items
    Private textBeforeChange As String = ""
    ''' <summary>
    ''' Field initializers run before the body of Sub New, so these lists already exist, empty, when
    ''' events fire during InitializeComponent.
    ''' </summary>
    Private isUserTyping As Boolean = False
    Private originalComboItems As List(Of String) = New List(Of String)()
    Private userAddedItems As List(Of String) = New List(Of String)()

    ''' <summary>
    ''' InitializeComponent must run before any other code in the constructor, because every control
    ''' field stays Nothing until it creates and wires them.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally ensures the base form is still disposed even if disposing the component
        ' container throws.
        Try
            ' When disposing is False the call comes from the finalizer, where other managed
            ' objects may already be finalized, so the container is only touched on an explicit
            ' Dispose. The Nothing check covers a form whose container was never created.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' The base Form disposes its child controls and releases the window handle, so it must
            ' run on both paths.
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
