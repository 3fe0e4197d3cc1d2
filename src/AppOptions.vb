' Holds every program setting, reads it from and writes it to one XML options file, and derives
' the paths of the other data files from a configurable storage folder. Load reads the file at the
' fixed default location and creates it with defaults on first run. It starts from CreateDefault
' and replaces each setting through GetString, GetInt or GetBool, which fall back to the default
' on missing, blank or unparsable text and clamp integers to fixed ranges. Save writes every
' setting back to that same default location, so only the history, backup and chart settings files
' follow StorageFolder.
Imports System.Globalization
Imports System.IO

''' <summary>
''' Zentrale Schaltzentrale aller Programmoptionen.
'''
''' Datei:
'''   %AppData%\sylelia.de\NotebookBatterieTool\ProgrammOptionen.xml
'''
'''
''' Verwendung:
'''   Dim o = AppOptions.Load()
'''   o.MeasurementIntervalSeconds = 2
'''   o.Save()
''' </summary>
Public Class AppOptions

    ' ------------------------------------------------------------------
    ' Schreib-/Lesezugriff auf die einzelnen Einstellungen
    ' ------------------------------------------------------------------

    Public Property MeasurementIntervalSeconds As Integer = 1

    ''' <summary>
    ''' Each default here is repeated in CreateDefault and in the matching GetInt or GetBool call in
    ''' Load; change all three together, or a fresh instance and a file with a missing element will
    ''' disagree.
    ''' </summary>
    Public Property BackupIntervalSeconds As Integer = 60

    Public Property PreventStandbyDuringMeasurement As Boolean = False

    Public Property StartWithWindows As Boolean = True
    Public Property StartWithWindowsInTray As Boolean = True
    ''' <summary>
    ''' Load clamps both thresholds to 1 to 100, but Save writes whatever value is set, so an
    ''' out-of-range value stays in memory and in the file until the next Load.
    ''' </summary>
    Public Property MinSocDeltaForHistoryPercent As Integer = 30
    Public Property MinSocDeltaForMeasuredSohPercent As Integer = 10
    ''' <summary>
    ''' Load clamps this to 50 to 100, so a stored 30 comes back as 50.
    ''' </summary>
    Public Property ChargeEfficiencyPercent As Integer = 85

    ' Historie speichern-Einstellungen
    Public Property SaveHistoryOnPowerChange As Boolean = True
    Public Property SaveHistoryOnFullCharge As Boolean = True
    Public Property SaveHistoryOnDischargeFinished As Boolean = True

    Public Property ChartUpdateEverySeconds As Integer = 10
    ''' <summary>
    ''' Load clamps this to 60 to 2000, so a stored 5000 becomes 2000 and a stored 10 becomes 60.
    ''' </summary>
    Public Property MaxChartPoints As Integer = 180

    ''' <summary>
    ''' The upper bound in Load equals this default, so a stored value can only lower it, down to 3.
    ''' </summary>
    Public Property AgingPreviewBarCount As Integer = 365

    ''' <summary>
    ''' A blank value is replaced by "Hilfe" both when saving and when loading.
    ''' </summary>
    Public Property LastHintTabName As String = "Hilfe"

    Public Property TrayInfoShown As Boolean = False
    Public Property SaveChartCheckboxes As Boolean = True

    ''' <summary>
    ''' Per-user roaming application data folder plus two fixed subfolders; the options file always
    ''' lives here, whatever StorageFolder holds.
    ''' </summary>
    Public Shared ReadOnly Property DefaultStorageFolder As String
        Get
            Return Path.Combine(
                Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData),
                "sylelia.de",
                "NotebookBatterieTool")
        End Get
    End Property

    Public Shared ReadOnly Property DefaultOptionsFilePath As String
        Get
            Return Path.Combine(DefaultStorageFolder, "ProgrammOptionen.xml")
        End Get
    End Property

    ''' <summary>
    ''' Only redirects the derived data files below; Load and Save keep using DefaultOptionsFilePath
    ''' for the options themselves.
    ''' </summary>
    Public Property StorageFolder As String = DefaultStorageFolder

    ''' <summary>
    ''' Built from StorageFolder, so it matches the path that Load and Save use only while
    ''' StorageFolder equals DefaultStorageFolder.
    ''' </summary>
    Public ReadOnly Property OptionsFilePath As String
        Get
            Return Path.Combine(StorageFolder, "ProgrammOptionen.xml")
        End Get
    End Property

    ''' <summary>
    ''' These paths are recomputed on every read, so a changed StorageFolder applies to any caller
    ''' that reads them afterwards.
    ''' </summary>
    Public ReadOnly Property HistoryFilePath As String
        Get
            Return Path.Combine(StorageFolder, "AkkuVerlauf.xml")
        End Get
    End Property

    Public ReadOnly Property BackupFilePath As String
        Get
            Return Path.Combine(StorageFolder, "AkkuSessionBackup.xml")
        End Get
    End Property

    Public ReadOnly Property ChartSettingsFilePath As String
        Get
            Return Path.Combine(StorageFolder, "ChartSettings.xml")
        End Get
    End Property

    ''' <summary>
    ''' Every failure path in Load returns this instance, so its values must stay identical to the
    ''' property initializers.
    ''' </summary>
    Public Shared Function CreateDefault() As AppOptions
        Return New AppOptions() With {
            .MeasurementIntervalSeconds = 1,
            .BackupIntervalSeconds = 60,
            .PreventStandbyDuringMeasurement = False,
            .StartWithWindows = True,
            .StartWithWindowsInTray = True,
            .MinSocDeltaForHistoryPercent = 30,
            .MinSocDeltaForMeasuredSohPercent = 10,
            .ChargeEfficiencyPercent = 85,
            .SaveHistoryOnPowerChange = True,
            .SaveHistoryOnFullCharge = True,
            .SaveHistoryOnDischargeFinished = True,
            .ChartUpdateEverySeconds = 10,
            .MaxChartPoints = 180,
            .AgingPreviewBarCount = 365,
            .LastHintTabName = "Hilfe",
            .TrayInfoShown = False,
            .SaveChartCheckboxes = True,
            .StorageFolder = DefaultStorageFolder
        }
    End Function

    ''' <summary>
    ''' Never throws: any exception, such as malformed XML or a denied read, is caught and an
    ''' unsaved default instance is returned.
    ''' </summary>
    Public Shared Function Load() As AppOptions
        Try
            Dim optionsFile = DefaultOptionsFilePath

            ' First run writes the defaults so the file exists next time; if that Save throws, the
            ' catch below returns fresh defaults instead.
            If Not File.Exists(optionsFile) Then
                Dim defaults = CreateDefault()
                defaults.Save()

                Return defaults
            End If

            Dim doc = XDocument.Load(optionsFile)

            Dim root = doc.Root

            ' Without a root element, defaults are returned and the file is left as it is.
            If root Is Nothing Then

                Return CreateDefault()

            End If

            Dim loaded = CreateDefault()
            ' Each setting is read on its own, so one bad element resets only that setting; for
            ' example, MeasurementIntervalSeconds "abc" becomes 1 while the rest load normally.
            loaded.StorageFolder = GetString(root, "StorageFolder", DefaultStorageFolder)
            loaded.MeasurementIntervalSeconds = GetInt(root, "MeasurementIntervalSeconds", 1, 1, 60)
            loaded.BackupIntervalSeconds = GetInt(root, "BackupIntervalSeconds", 60, 10, 3600)
            loaded.PreventStandbyDuringMeasurement = GetBool(root, "PreventStandbyDuringMeasurement", False)
            loaded.StartWithWindows = GetBool(root, "StartWithWindows", True)
            loaded.StartWithWindowsInTray = GetBool(root, "StartWithWindowsInTray", True)
            loaded.MinSocDeltaForHistoryPercent = GetInt(root, "MinSocDeltaForHistoryPercent", 30, 1, 100)
            loaded.MinSocDeltaForMeasuredSohPercent = GetInt(root, "MinSocDeltaForMeasuredSohPercent", 10, 1, 100)
            loaded.ChargeEfficiencyPercent = GetInt(root, "ChargeEfficiencyPercent", 85, 50, 100)

            loaded.SaveHistoryOnPowerChange = GetBool(root, "SaveHistoryOnPowerChange", True)
            loaded.SaveHistoryOnFullCharge = GetBool(root, "SaveHistoryOnFullCharge", True)
            loaded.SaveHistoryOnDischargeFinished = GetBool(root, "SaveHistoryOnDischargeFinished", True)

            loaded.ChartUpdateEverySeconds = GetInt(root, "ChartUpdateEverySeconds", 10, 1, 60)
            loaded.MaxChartPoints = GetInt(root, "MaxChartPoints", 180, 60, 2000)

            loaded.AgingPreviewBarCount = GetInt(root, "AgingPreviewBarCount", 365, 3, 365)

            loaded.LastHintTabName = GetString(root, "LastHintTabName", "Hilfe")

            loaded.TrayInfoShown = GetBool(root, "TrayInfoShown", False)
            loaded.SaveChartCheckboxes = GetBool(root, "SaveChartCheckboxes", True)

            ' Keeps the rule that an instance returned from Load never has a blank StorageFolder.
            If String.IsNullOrWhiteSpace(loaded.StorageFolder) Then
                loaded.StorageFolder = DefaultStorageFolder
            End If

            Return loaded
        Catch
            Return CreateDefault()
        End Try
    End Function

    ''' <summary>
    ''' Unlike Load, this lets exceptions from creating folders or writing the file reach the
    ''' caller, and it writes values as set, without range checks.
    ''' </summary>
    Public Sub Save()
        ' The options file always goes to the default folder, so that folder must exist even when
        ' StorageFolder points elsewhere.
        Directory.CreateDirectory(DefaultStorageFolder)

        If String.IsNullOrWhiteSpace(StorageFolder) Then
            StorageFolder = DefaultStorageFolder
        End If

        ' Ensures the folder behind the derived data file paths exists.
        Directory.CreateDirectory(StorageFolder)

        ' Integers use the invariant culture and Booleans are written as True or False, which
        ' GetInt and GetBool parse back; savedAt records the save time in round-trip format and
        ' Load does not read it.
        Dim doc = New XDocument(
            New XDeclaration("1.0", "utf-8", "yes"),
            New XElement("ProgrammOptionen",
                New XAttribute("savedAt", DateTime.Now.ToString("o", CultureInfo.InvariantCulture)),
                New XElement("MeasurementIntervalSeconds", MeasurementIntervalSeconds.ToString(CultureInfo.InvariantCulture)),
                New XElement("BackupIntervalSeconds", BackupIntervalSeconds.ToString(CultureInfo.InvariantCulture)),
                New XElement("PreventStandbyDuringMeasurement", PreventStandbyDuringMeasurement.ToString()),
                New XElement("StartWithWindows", StartWithWindows.ToString()),
                New XElement("StartWithWindowsInTray", StartWithWindowsInTray.ToString()),
                New XElement("MinSocDeltaForHistoryPercent", MinSocDeltaForHistoryPercent.ToString(CultureInfo.InvariantCulture)),
                New XElement("MinSocDeltaForMeasuredSohPercent", MinSocDeltaForMeasuredSohPercent.ToString(CultureInfo.InvariantCulture)),
                New XElement("ChargeEfficiencyPercent", ChargeEfficiencyPercent.ToString(CultureInfo.InvariantCulture)),
                New XElement("SaveHistoryOnPowerChange", SaveHistoryOnPowerChange.ToString()),
                New XElement("SaveHistoryOnFullCharge", SaveHistoryOnFullCharge.ToString()),
                New XElement("SaveHistoryOnDischargeFinished", SaveHistoryOnDischargeFinished.ToString()),
                New XElement("ChartUpdateEverySeconds", ChartUpdateEverySeconds.ToString(CultureInfo.InvariantCulture)),
                New XElement("MaxChartPoints", MaxChartPoints.ToString(CultureInfo.InvariantCulture)),
                New XElement("AgingPreviewBarCount", AgingPreviewBarCount.ToString(CultureInfo.InvariantCulture)),
                New XElement("LastHintTabName", If(String.IsNullOrWhiteSpace(LastHintTabName), "Hilfe", LastHintTabName)),
                New XElement("TrayInfoShown", TrayInfoShown.ToString()),
                New XElement("SaveChartCheckboxes", SaveChartCheckboxes.ToString()),
                New XElement("StorageFolder", StorageFolder)
            )
        )

        doc.Save(DefaultOptionsFilePath)
    End Sub

    ' ------------------------------------------------------------------
    ' Lesen kleiner XML Werte
    ' ------------------------------------------------------------------
    Private Shared Function GetString(root As XElement, name As String, defaultValue As String) As String
        ' A missing element, whitespace-only text or any error yields defaultValue; otherwise the
        ' text comes back trimmed, so " Hilfe " becomes "Hilfe".
        Try
            Dim element = root.Element(name)

            If element Is Nothing Then Return defaultValue

            Dim value = element.Value

            If String.IsNullOrWhiteSpace(value) Then Return defaultValue

            Return value.Trim()
        Catch
            Return defaultValue
        End Try
    End Function

    ''' <summary>
    ''' The default is passed to GetString as invariant text, so a missing element parses back to
    ''' defaultValue, and unparsable text also falls back to it; the result is then clamped, so with
    ''' min 10 and max 3600 a 5 becomes 10 and 9999 becomes 3600.
    ''' </summary>
    Private Shared Function GetInt(root As XElement, name As String, defaultValue As Integer, minValue As Integer, maxValue As Integer) As Integer
        Try
            Dim value As Integer

            If Not Integer.TryParse(GetString(root, name, defaultValue.ToString(CultureInfo.InvariantCulture)), NumberStyles.Integer, CultureInfo.InvariantCulture, value) Then
                value = defaultValue
            End If

            If value < minValue Then value = minValue
            If value > maxValue Then value = maxValue

            Return value
        Catch
            Return defaultValue
        End Try
    End Function

    ''' <summary>
    ''' Matching ignores case after trimming: true, 1, yes or ja give True, false, 0, no or nein
    ''' give False, and any other text gives defaultValue; a missing element yields
    ''' defaultValue.ToString(), which lowercases to "true" or "false" and so maps back to the
    ''' default.
    ''' </summary>
    Private Shared Function GetBool(root As XElement, name As String, defaultValue As Boolean) As Boolean
        Try
            Dim value = GetString(root, name, defaultValue.ToString()).Trim().ToLowerInvariant()

            If value = "true" OrElse value = "1" OrElse value = "yes" OrElse value = "ja" Then Return True
            If value = "false" OrElse value = "0" OrElse value = "no" OrElse value = "nein" Then Return False

            Return defaultValue
        Catch
            Return defaultValue
        End Try
    End Function
End Class
