' Stands in for the WMI service and the battery, display and thermal devices behind it: answers
' the WQL queries of the System.Management stand-in from an XML data file whose path the
' environment variable NBT_WMI_DATA gives (unset or blank: no file, every query finds no instance,
' as on a computer without a battery). The file is read anew at every query, so editing it while
' the program runs changes the battery state.
'
' Format: one element per instance, named after its class, its properties as attributes, grouped
' by namespace ("root\cimv2", "root\wmi"; compared case-insensitively, "\\.\" in front ignored):
'   <Wmi>
'     <Namespace Name="root\cimv2"> <Win32_Battery EstimatedChargeRemaining="76" ... /> </Namespace>
'     <Namespace Name="root\wmi"> <BatteryStatus PowerOnline="false" Voltage="11850" ... /> </Namespace>
'   </Wmi>
' A class without an element in the queried namespace raises ManagementException.
'
' Type rule for the values read: "true"/"false" -> Boolean; digits only -> UInt32 (UInt64 when
' larger), like WMI's unsigned numbers; anything else -> String. A property that is absent or was
' not selected reads as Nothing.
'
' WQL understood: SELECT * | SELECT a, b FROM Class [WHERE Prop op value], op one of
' = <> != < > <= >=, value a number, TRUE/FALSE or a quoted text (numbers compare as numbers).
Namespace System.Management

    Friend Module WmiDataFile

        Friend Const DefaultNamespace As String = "root\cimv2"

        Private ReadOnly FileLock As New Object()

        Private ReadOnly QueryPattern As New Text.RegularExpressions.Regex(
            "^\s*SELECT\s+(?<props>\*|\w+(\s*,\s*\w+)*)\s+FROM\s+(?<class>\w+)" &
            "(\s+WHERE\s+(?<prop>\w+)\s*(?<op><>|!=|<=|>=|=|<|>)\s*(?<value>'[^']*'|""[^""]*""|[^\s'""]+))?\s*$",
            Text.RegularExpressions.RegexOptions.IgnoreCase)

        Friend Function Query(namespacePath As String, queryText As String) As List(Of ManagementObject)
            Dim match = QueryPattern.Match(If(queryText, ""))
            If Not match.Success Then Throw New ManagementException("Invalid query: " & queryText)

            Dim result As New List(Of ManagementObject)
            Dim dataPath = GetDataFilePath()
            If dataPath Is Nothing Then Return result

            Dim className = match.Groups("class").Value
            Dim selected As HashSet(Of String) = Nothing
            If match.Groups("props").Value <> "*" Then
                selected = New HashSet(Of String)(match.Groups("props").Value.Split(","c).Select(Function(p) p.Trim()),
                                                  StringComparer.OrdinalIgnoreCase)
            End If

            For Each element In FindInstances(LoadData(dataPath), namespacePath, className)
                Dim values = element.Attributes().ToDictionary(Function(a) a.Name.LocalName, Function(a) a.Value,
                                                               StringComparer.OrdinalIgnoreCase)
                If Not match.Groups("prop").Success OrElse
                   Satisfies(values, match.Groups("prop").Value, match.Groups("op").Value, match.Groups("value").Value) Then
                    result.Add(New ManagementObject(namespacePath, className, values, selected))
                End If
            Next
            Return result
        End Function

        ''' <summary>Sets one property of the instances of a class (those with the given InstanceName, if one is given) in the data file.</summary>
        Friend Sub WriteProperty(namespacePath As String, className As String, instanceName As String, propertyName As String, value As String)
            Dim dataPath = GetDataFilePath()
            If dataPath Is Nothing Then Throw New ManagementException("Not found: " & className)
            SyncLock FileLock
                Dim document = LoadData(dataPath)
                For Each element In FindInstances(document, namespacePath, className)
                    If instanceName Is Nothing OrElse
                       String.Equals(CStr(element.Attribute("InstanceName")), instanceName, StringComparison.OrdinalIgnoreCase) Then
                        element.SetAttributeValue(propertyName, value)
                    End If
                Next
                document.Save(dataPath, SaveOptions.DisableFormatting)
            End SyncLock
        End Sub

        Friend Function ToWmiValue(text As String) As Object
            Dim flag As Boolean
            If Boolean.TryParse(text, flag) Then Return flag
            Dim small As UInteger
            If UInteger.TryParse(text, Globalization.NumberStyles.None, Globalization.CultureInfo.InvariantCulture, small) Then Return small
            Dim large As ULong
            If ULong.TryParse(text, Globalization.NumberStyles.None, Globalization.CultureInfo.InvariantCulture, large) Then Return large
            Return text
        End Function

        Private Function GetDataFilePath() As String
            Dim dataPath = Environment.GetEnvironmentVariable("NBT_WMI_DATA")
            Return If(String.IsNullOrWhiteSpace(dataPath), Nothing, dataPath.Trim())
        End Function

        ''' <summary>Reads the file; a few short retries ride over a moment in which an editor is rewriting it.</summary>
        Private Function LoadData(dataPath As String) As XDocument
            Dim attempt = 0
            Do
                Try
                    SyncLock FileLock
                        Return XDocument.Load(dataPath, LoadOptions.PreserveWhitespace)
                    End SyncLock
                Catch ex As Exception When TypeOf ex Is IO.IOException OrElse TypeOf ex Is Xml.XmlException
                    attempt += 1
                    If attempt >= 5 Then Throw New ManagementException("WMI data file unreadable: " & dataPath, ex)
                    Threading.Thread.Sleep(50)
                End Try
            Loop
        End Function

        Private Function FindInstances(document As XDocument, namespacePath As String, className As String) As List(Of XElement)
            Dim wanted = NormalizeNamespace(namespacePath)
            Dim instances = document.Root.Elements("Namespace").
                Where(Function(n) NormalizeNamespace(CStr(n.Attribute("Name"))) = wanted).
                SelectMany(Function(n) n.Elements()).
                Where(Function(e) String.Equals(e.Name.LocalName, className, StringComparison.OrdinalIgnoreCase)).
                ToList()
            If instances.Count = 0 Then Throw New ManagementException("Invalid class: " & namespacePath & ":" & className)
            Return instances
        End Function

        ''' <summary>"\\.\root\WMI", "root/wmi" and "root\wmi" all become "root\wmi"; blank becomes root\cimv2.</summary>
        Private Function NormalizeNamespace(namespacePath As String) As String
            Dim text = If(namespacePath, "").Trim().Replace("/"c, "\"c).ToLowerInvariant()
            If text.StartsWith("\\") Then
                Dim serverEnd = text.IndexOf("\"c, 2)
                text = If(serverEnd < 0, "", text.Substring(serverEnd + 1))
            End If
            text = text.Trim("\"c)
            Return If(text = "", DefaultNamespace, text)
        End Function

        Private Function Satisfies(values As Dictionary(Of String, String), propertyName As String, op As String, literal As String) As Boolean
            Dim actual As String = Nothing
            If Not values.TryGetValue(propertyName, actual) Then Return False
            Dim expected = literal.Trim("'"c, """"c)

            Dim left, right As Double
            Dim order As Integer
            If Double.TryParse(actual, Globalization.NumberStyles.Float, Globalization.CultureInfo.InvariantCulture, left) AndAlso
               Double.TryParse(expected, Globalization.NumberStyles.Float, Globalization.CultureInfo.InvariantCulture, right) Then
                order = left.CompareTo(right)
            Else
                order = String.Compare(actual.Trim(), expected, StringComparison.OrdinalIgnoreCase)
            End If

            Select Case op
                Case "=" : Return order = 0
                Case "<>", "!=" : Return order <> 0
                Case "<" : Return order < 0
                Case ">" : Return order > 0
                Case "<=" : Return order <= 0
                Case Else : Return order >= 0
            End Select
        End Function

    End Module

End Namespace
