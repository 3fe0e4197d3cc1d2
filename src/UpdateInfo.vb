''' <summary>
''' Update description that can carry the same value under several property spellings; the two
''' getters pick the first non-blank spelling, so callers need not know which one was filled.
''' </summary>
Public Class UpdateInfo
    Public Property app As String
    Public Property latestVersion As String
    Public Property latest_version As String
    Public Property version As String
    Public Property releaseDate As String
    Public Property release_date As String
    Public Property mandatory As Boolean
    Public Property downloadUrl As String
    Public Property download_url As String
    Public Property zipUrl As String
    Public Property zip_url As String
    Public Property msiUrl As String
    Public Property msi_url As String
    Public Property url As String
    Public Property sha256 As String
    Public Property changelog As List(Of String)

    ''' <summary>
    ''' Precedence is latestVersion, then latest_version, then version; the chosen value is trimmed,
    ''' and an empty string means none was given.
    ''' </summary>
    Public Function GetLatestVersionText() As String
        If Not String.IsNullOrWhiteSpace(latestVersion) Then
            Return latestVersion.Trim()
        End If

        If Not String.IsNullOrWhiteSpace(latest_version) Then
            Return latest_version.Trim()
        End If

        If Not String.IsNullOrWhiteSpace(version) Then
            Return version.Trim()
        End If

        Return ""
    End Function

    ''' <summary>
    ''' Checks seven fields in a fixed order, camelCase before snake_case, and download before zip
    ''' before msi before url; for example, with only zip_url and msiUrl set it returns zip_url, and
    ''' it returns an empty string if all are blank.
    ''' </summary>
    Public Function GetDownloadUrl() As String
        If Not String.IsNullOrWhiteSpace(downloadUrl) Then
            Return downloadUrl.Trim()
        End If

        If Not String.IsNullOrWhiteSpace(download_url) Then
            Return download_url.Trim()
        End If

        If Not String.IsNullOrWhiteSpace(zipUrl) Then
            Return zipUrl.Trim()
        End If

        If Not String.IsNullOrWhiteSpace(zip_url) Then
            Return zip_url.Trim()
        End If

        If Not String.IsNullOrWhiteSpace(msiUrl) Then
            Return msiUrl.Trim()
        End If

        If Not String.IsNullOrWhiteSpace(msi_url) Then
            Return msi_url.Trim()
        End If

        If Not String.IsNullOrWhiteSpace(url) Then
            Return url.Trim()
        End If

        Return ""
    End Function
End Class
