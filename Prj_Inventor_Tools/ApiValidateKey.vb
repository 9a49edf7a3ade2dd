Imports System.Net.Http
Imports System.Net.Http.Json
Imports System.Net
Imports System.Security.Cryptography.Pkcs
Imports System.Text
Imports System.Threading.Tasks
Imports System.Net.Http.Json.JsonContent
Imports Newtonsoft.Json

''' <summary>
''' Client for the licensing web API; each instance owns one HttpClient whose BaseAddress makes the
''' relative paths below resolve against the given base URL.
''' </summary>
Public Class ApiValidateKey
    Private ReadOnly _httpClient As HttpClient
    Public Sub New(baseUrl As String)
        _httpClient = New HttpClient With {
            .BaseAddress = New Uri(baseUrl)
    }


    End Sub

    Public Sub UpdateToolUsage(toolUsage As ToolUsageDto)
        Try
            ' 3072 is SecurityProtocolType.Tls12; it is set process-wide before each request so
            ' the connection uses TLS 1.2.
            ServicePointManager.SecurityProtocol = CType(3072, SecurityProtocolType)
            Dim json = JsonConvert.SerializeObject(toolUsage)
            Dim content = New StringContent(json, Encoding.UTF8, "application/json")
            Dim response = _httpClient.PostAsync("tool-usage", content)

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Posts the serialized license to license/validateInExecution and maps every outcome onto a
    ''' LicenseValidationResult instead of throwing.
    ''' </summary>
    Public Async Function ValidateLicenseAsync(license As licenseDto) As Task(Of LicenseValidationResult)
        Try


            ServicePointManager.SecurityProtocol = CType(3072, SecurityProtocolType)
            Dim json = JsonConvert.SerializeObject(license)
            Dim content = New StringContent(json, Encoding.UTF8, "application/json")
            Dim response = Await _httpClient.PostAsync("license/validateInExecution", content)

            ' A non-success status is reported as invalid with its code and body, e.g. a 404 with
            ' body "not found" gives "API error 404: not found".
            If Not response.IsSuccessStatusCode Then
                Dim statusCode = CInt(response.StatusCode)
                Dim errorBody = Await response.Content.ReadAsStringAsync()
                Return New LicenseValidationResult With {
                .IsValid = False,
                .Message = $"API error {statusCode}: {errorBody}"
            }
            End If


            Dim content_str = Await response.Content.ReadAsStringAsync()
            Dim result
            ' result is untyped, so TryParse fills it late-bound; only a body that parses as
            ' Boolean true, such as "true" or "True", counts as valid, while "false", "1" or a
            ' quoted "\"true\"" yield invalid.
            Dim isValid As Boolean = Boolean.TryParse(content_str, result) AndAlso result
            Return New LicenseValidationResult With {
            .IsValid = isValid,
            .Message = If(isValid, String.Empty, "License is invalid.")
        }
        Catch ex As HttpRequestException
            ' Transport failures, timeouts and any other exception all return IsValid = True, so
            ' only the Message records that the server gave no answer.
            Return New LicenseValidationResult With {
            .IsValid = True,
            .Message = $"HTTP request failed: {ex.Message}"
        }
        Catch ex As TaskCanceledException
            ' Typically a timeout
            Return New LicenseValidationResult With {
            .IsValid = True,
            .Message = "Request timed out. Please try again."
        }
        Catch ex As Exception
            ' Any other unexpected error
            Return New LicenseValidationResult With {
            .IsValid = True,
            .Message = $"Unexpected error: {ex.Message}"
        }
        End Try
    End Function

    Public Async Function UpdateUsage(licensekey As String) As Task
        Try
            ServicePointManager.SecurityProtocol = CType(3072, SecurityProtocolType)

            ' Sends the key as the last path segment of a GET to license/updateUsage; the response
            ' is not read.
            Dim response = Await _httpClient.GetAsync($"license/updateUsage/{licensekey}")

        Catch ex As Exception
            Throw ex
        End Try
    End Function
End Class
