Imports System.ComponentModel
Imports System.Configuration
Imports System.Xml.Linq

''' <summary>
''' Writes every setting of the part to an XML file, one element per setting (a list as its items,
''' any other value in its invariant text form), and reads such a file back into the saved settings.
''' </summary>
Public Class SettingsManager

    Public Sub ExportSettings(path As String)
        Dim root As New XElement("Settings")
        For Each setting As SettingsProperty In My.Settings.Properties
            Dim element As New XElement("Setting", New XAttribute("name", setting.Name))
            Dim value As Object = My.Settings(setting.Name)
            If TypeOf value Is Specialized.StringCollection Then
                For Each item As String In CType(value, Specialized.StringCollection)
                    element.Add(New XElement("Item", item))
                Next
            Else
                element.Value = TypeDescriptor.GetConverter(setting.PropertyType).ConvertToInvariantString(value)
            End If
            root.Add(element)
        Next
        Dim document As New XDocument(root)
        document.Save(path)
    End Sub

    Public Sub ImportSettings(path As String)
        For Each element As XElement In XDocument.Load(path).Root.Elements("Setting")
            Dim setting As SettingsProperty = My.Settings.Properties(element.@name)
            If setting Is Nothing Then Continue For
            If setting.PropertyType Is GetType(Specialized.StringCollection) Then
                Dim items As New Specialized.StringCollection()
                For Each item As XElement In element.Elements("Item")
                    items.Add(item.Value)
                Next
                My.Settings(setting.Name) = items
            Else
                My.Settings(setting.Name) = TypeDescriptor.GetConverter(setting.PropertyType).ConvertFromInvariantString(element.Value)
            End If
        Next
        My.Settings.Save()
    End Sub
End Class
