' Shared helpers for the Inventor add-in: a module-wide application reference, the add-in's client
' id read from the GUID attribute on StandardAddInServer, a wrapper that lets a raw window handle
' own Windows Forms dialogs, and converters that turn .NET icons and bitmaps into OLE pictures
' through OleCreatePictureIndirect. Nothing in this module assigns the application field.
Option Explicit On
Option Strict On

Imports Inventor

Public Module Globals
    Public g_inventorApplication As Inventor.Application

    ''' <summary>
    ''' Wraps the attribute's GUID in braces, so a value x becomes {x}; any failure, such as the
    ''' class lacking the attribute so objAttrs(0) is out of range, is swallowed and the initial
    ''' empty value is returned.
    ''' </summary>
    Public Function AddInClientID() As String
        Dim clientId As String = ""

        Try
            ' Obtain the guid from the System.Runtime.InteropServices.GuidAttribute attribute
            ' applied to the add-in add-in class.
            Dim objAttrs() As Object
            ' False skips inherited attributes, so only the attribute applied directly to this
            ' class counts.
            objAttrs = GetType(Global.Prj_Inventor_Tools.Prj_Inventor_Tools.StandardAddInServer).GetCustomAttributes(GetType(System.Runtime.InteropServices.GuidAttribute), False)
            Dim guidAttr As System.Runtime.InteropServices.GuidAttribute
            guidAttr = CType(objAttrs(0), System.Runtime.InteropServices.GuidAttribute)

            clientId = "{" & guidAttr.Value & "}"
        Catch
        End Try

        Return clientId
    End Function

    ''' <summary>
    ''' Implements the IWin32Window interface so that various dialog boxes can be
    ''' parented to Inventor's window (i.e. a WindowWrapper can be used as owner 
    ''' window for a dialog box).
    ''' </summary>
    Public Class WindowWrapper
        Implements System.Windows.Forms.IWin32Window

        Private _hwnd As IntPtr

        Public Sub New(ByVal handle As IntPtr)
            _hwnd = handle
        End Sub

        Public ReadOnly Property Handle() As IntPtr Implements System.Windows.Forms.IWin32Window.Handle
            Get
                Return _hwnd
            End Get
        End Property
    End Class
    ''' <summary>
    ''' Provides static methods for converting .Net Icon/Bitmap types into 
    ''' stdole.IPictureDisp objects required by many Inventor interfaces.
    ''' </summary>
    Public NotInheritable Class PictureDispConverter

        ''' <summary>
        ''' PreserveSig False turns a failing HRESULT into a .NET exception and makes the native
        ''' out-parameter the function's return value.
        ''' </summary>
        <System.Runtime.InteropServices.DllImport("OleAut32.dll",
         EntryPoint:="OleCreatePictureIndirect",
         ExactSpelling:=True, PreserveSig:=False)>
        Private Shared Function OleCreatePictureIndirect(
    <System.Runtime.InteropServices.MarshalAs(
     System.Runtime.InteropServices.UnmanagedType.AsAny)>
        ByVal picdesc As Object, ByRef iid As Guid,
    <System.Runtime.InteropServices.MarshalAs(
     System.Runtime.InteropServices.UnmanagedType.Bool)>
        ByVal fOwn As Boolean) As stdole.IPictureDisp
        End Function

        Private Shared iPictureDispGuid As Guid = GetType(stdole.IPictureDisp).GUID

        ''' <summary>
        ''' Managed mirrors of the native PICTDESC structure; the picType constant tells the native
        ''' side which union member to read.
        ''' </summary>
        Private NotInheritable Class PICTDESC
            ' ReSharper disable InconsistentNaming
            Public Const PICTYPE_BITMAP As Short = 1
            Public Const PICTYPE_ICON As Short = 3
            ' ReSharper enable InconsistentNaming

            Private Sub New()
            End Sub

            ' ReSharper disable InconsistentNaming
            ''' <remarks>http://msdn2.microsoft.com/en-us/library/ms538911.aspx</remarks>
            <System.Runtime.InteropServices.StructLayout(System.Runtime.InteropServices.LayoutKind.Sequential)>
            Public Class Icon
                ''' <summary>
                ''' Field order and sequential layout must match the native structure, and the size
                ''' field is taken from this class's own marshaled layout.
                ''' </summary>
                Friend cbSizeOfStruct As Integer = System.Runtime.InteropServices.Marshal.SizeOf(GetType(Icon))
                Friend picType As Integer = PICTYPE_ICON
                Friend hicon As IntPtr = IntPtr.Zero
                Friend unused1 As Integer
                Friend unused2 As Integer

                Friend Sub New(ByVal icon As System.Drawing.Icon)
                    MyBase.New()
                    ' The icon is first converted to a bitmap and a new HICON is created from
                    ' that, so the picture does not hold the caller's Icon handle.
                    Me.hicon = icon.ToBitmap.GetHicon()
                End Sub
            End Class

            ''' <remarks>http://msdn2.microsoft.com/en-us/library/ms532403.aspx</remarks>
            <System.Runtime.InteropServices.StructLayout(System.Runtime.InteropServices.LayoutKind.Sequential)>
            Public Class Bitmap
                Friend cbSizeOfStruct As Integer = System.Runtime.InteropServices.Marshal.SizeOf(GetType(Bitmap))
                Friend picType As Integer = PICTYPE_BITMAP
                Friend hbitmap As IntPtr = IntPtr.Zero
                Friend hpal As IntPtr = IntPtr.Zero
                Friend unused As Integer

                Friend Sub New(ByVal bitmap As System.Drawing.Bitmap)
                    MyBase.New()
                    ' GetHbitmap creates a new GDI bitmap handle, separate from the managed
                    ' Bitmap.
                    Me.hbitmap = bitmap.GetHbitmap()
                End Sub
            End Class
            ' ReSharper enable InconsistentNaming
        End Class

        ''' <summary>
        ''' fOwn True hands the new handle to the picture object, which destroys it when the picture
        ''' is released, so callers must not free it themselves.
        ''' </summary>
        Public Shared Function ToIPictureDisp(ByVal icon As System.Drawing.Icon) As stdole.IPictureDisp
            Return OleCreatePictureIndirect(New PICTDESC.Icon(icon), iPictureDispGuid, True)
        End Function

        Public Shared Function ToIPictureDisp(ByVal bmp As System.Drawing.Bitmap) As stdole.IPictureDisp
            Return OleCreatePictureIndirect(New PICTDESC.Bitmap(bmp), iPictureDispGuid, True)
        End Function
    End Class
End Module
