Imports System.IO
Imports Microsoft.Win32


''' <summary>
''' Project-wide shared state: the Inventor instance, license flags, and fixed paths and
''' identifiers.
''' </summary>
Module GlobalVariables
    Private _app As Inventor.Application = Nothing
    Private _licenseValid As Boolean = False
    Private _messageValidation As String = ""
    Property App() As Inventor.Application
        Get
            ' Looked up lazily on first read; TryCast leaves _app Nothing if the running object is
            ' not an Inventor.Application, so the lookup is retried on the next read, while a
            ' failing lookup is rethrown as InvalidOperationException.
            If _app Is Nothing Then
                Try
                    _app = TryCast(Prj_Common.Marshal2.GetActiveObject("Inventor.Application"), Inventor.Application)
                Catch ex As Exception
                    Throw New InvalidOperationException("Unable to get Inventor instance.", ex)
                End Try
            End If
            Return _app
        End Get
        Set(ByVal value As Inventor.Application)
            _app = value
        End Set
    End Property

    ReadOnly Property InventorVerion() As Inventor.SoftwareVersion
        Get
            ' Reads _app directly, so App must have been read or set before this is used.
            Return _app.SoftwareVersion
        End Get
    End Property

    ReadOnly Property PathThread() As String
        Get
            ' Only the part before the first dot is kept, e.g. a display version "2024.1" gives
            ' the folder "Inventor 2024".
            Dim arrVersion() As String = InventorVerion.DisplayVersion.Split(".")
            Dim path As String = "C:\Users\Public\Documents\Autodesk\Inventor " + arrVersion(0).ToString + "\Design Data\XLS\en-US\thread.xls"
            Return path
        End Get
    End Property

    ReadOnly Property PathJsonConfig() As String
        Get
            ' Auto Save's config, shipped beside GarvaVel.dll.
            Return GarvaVel.[Global].PathJsonConfig
        End Get
    End Property

    ReadOnly Property RegistryKey() As RegistryKey
        Get
            ' OpenSubKey opens the key read-only and returns Nothing when it does not exist; each
            ' read opens a new key for the caller to dispose.
            Return Global.Microsoft.Win32.Registry.LocalMachine.OpenSubKey("SOFTWARE\WOW6432Node\InventorTools2024")
        End Get
    End Property

    Public ReadOnly Property apiUrl As String
        Get
            Return "https://licensing.example/api/"
        End Get
    End Property

    Public Property LicenseValid As Boolean
        Get
            Return _licenseValid
        End Get
        Set(value As Boolean)
            _licenseValid = value
        End Set
    End Property
    Public Property messageValidation As String
        Get
            Return _messageValidation
        End Get
        Set(value As String)
            _messageValidation = value
        End Set
    End Property


    Public ReadOnly Property toolId As String
        Get
            Dim result As String = "YOUR-TOOL-ID"
            Return result

        End Get
    End Property


End Module
