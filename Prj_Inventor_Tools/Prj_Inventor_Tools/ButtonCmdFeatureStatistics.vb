' Supplies a ribbon button, built on AdnButtonCommandBase and marked with AdnCommand, whose click
' runs the feature statistics listing. Its text, icon and client id come from fixed strings.
' Construction passes the site's Application to the base class and stores the site. A click first
' tests LicenseValid. With a valid license it calls updateToolUsage and then
' GetFeaturesInfo.ListFeatureNameNumInfo; otherwise it shows an exclamation message. Terminate is
' called in either case.
Imports Autodesk.ADN.InvUtility.CommandUtils
Imports Inventor

Namespace Prj_Inventor_Tools
    <AdnCommand()>
    Public Class ButtonCmdFeatureStatistics
        Inherits AdnButtonCommandBase

        Private _AddInSite As ApplicationAddInSite
        Sub New(ByVal addInSite As ApplicationAddInSite)
            ' addInSite.Application is read before anything else, so a Nothing site throws here
            ' and the object is never built.
            MyBase.New(addInSite.Application)
            _AddInSite = addInSite
        End Sub

        ''' <summary>
        ''' Read-write wrapper over _AddInSite; a new value never reaches the base class, which kept
        ''' only the Application it was given at construction.
        ''' </summary>
        Public Property AddInSite As ApplicationAddInSite
            Get
                Return _AddInSite
            End Get
            Set(value As ApplicationAddInSite)
                _AddInSite = value
            End Set
        End Property

        Public Overrides ReadOnly Property DisplayName As String
            Get
                Return "Feature" & vbCrLf & "Statistics"
            End Get
        End Property

        Public Overrides ReadOnly Property InternalName As String
            Get
                ' Fixed identifier that is distinct from every other button's InternalName in
                ' these files; its last segment is the class name.
                Return "Autodesk.ADN.Prj_Inventor_Tools.ButtonCmdFeatureStatistics"
            End Get
        End Property

        Public Overrides ReadOnly Property Classification As CommandTypesEnum
            Get
                Return CommandTypesEnum.kEditMaskCmdType
            End Get
        End Property

        Public Overrides ReadOnly Property ClientId As String
            Get
                ' The GUID comes from the StandardAddInServer type, not from this class, so every
                ' command here reports the add-in server as its client.
                Return GetType(StandardAddInServer).GUID.ToString("B")
            End Get
        End Property

        Public Overrides ReadOnly Property Description As String
            Get
                Return "Reports feature statistics"
            End Get
        End Property

        Public Overrides ReadOnly Property ToolTipText As String
            Get
                Return "Reports feature statistics"
            End Get
        End Property

        Public Overrides ReadOnly Property ButtonDisplay As ButtonDisplayEnum
            Get
                Return ButtonDisplayEnum.kDisplayTextInLearningMode
            End Get
        End Property

        Public Overrides ReadOnly Property StandardIconName As String
            Get
                ' The standard and large icons use the same resource name, so one image serves
                ' both sizes.
                Return "Prj_Inventor_Tools.graph-bar.ico"
            End Get
        End Property

        Public Overrides ReadOnly Property LargeIconName As String
            Get
                Return "Prj_Inventor_Tools.graph-bar.ico"
            End Get
        End Property

        Protected Overrides Sub OnExecute(context As Inventor.NameValueMap)
            If LicenseValid = True Then
                Call updateToolUsage()
                ' Passes App rather than the Me.Application that the other buttons in these files
                ' hand on.
                Prj_Feature_Statiscs.GetFeaturesInfo.ListFeatureNameNumInfo(App)
            Else
                ' Exclamation icon and a short text, where some of the other buttons use an
                ' information icon and a longer message.
                MessageBox.Show("License is invalid or expired", "Infomation", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
            ' Called on both branches, including after the license message is dismissed.
            Terminate()
        End Sub

        Protected Overrides Sub OnHelp(context As Inventor.NameValueMap)
        End Sub

    End Class
End Namespace
