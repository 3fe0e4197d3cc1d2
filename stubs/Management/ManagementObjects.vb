' Stands in for System.Management (WMI, a Windows service), whose Mono copy throws
' NotImplementedException: only the members that src calls. Every query is answered from the XML
' data file that the environment variable NBT_WMI_DATA names (see WmiDataFile.vb for the format
' and stubs/wmi/battery.xml for a sample); the file is read anew at every query.
Namespace System.Management

    ''' <summary>A WMI error, such as a class or method that this "computer" does not have.</summary>
    Public Class ManagementException
        Inherits SystemException

        Public Sub New(message As String)
            MyBase.New(message)
        End Sub

        Public Sub New(message As String, innerException As Exception)
            MyBase.New(message, innerException)
        End Sub
    End Class

    ''' <summary>A WMI namespace such as "\\.\root\wmi".</summary>
    Public Class ManagementScope

        Friend ReadOnly NamespacePath As String

        Public Sub New(path As String)
            NamespacePath = path
        End Sub

        ''' <summary>Nothing to connect to: the data file is read at every query.</summary>
        Public Sub Connect()
        End Sub
    End Class

    ''' <summary>A WQL query text.</summary>
    Public Class ObjectQuery

        Public Sub New(query As String)
            QueryString = query
        End Sub

        Public Property QueryString As String
    End Class

    ''' <summary>Runs a WQL query in a namespace (root\cimv2 unless one is given).</summary>
    Public Class ManagementObjectSearcher
        Implements IDisposable

        Private ReadOnly _namespacePath As String
        Private ReadOnly _queryText As String

        Public Sub New(queryString As String)
            Me.New(WmiDataFile.DefaultNamespace, queryString)
        End Sub

        Public Sub New(scope As String, queryString As String)
            _namespacePath = scope
            _queryText = queryString
        End Sub

        Public Sub New(scope As ManagementScope, query As ObjectQuery)
            Me.New(scope.NamespacePath, query.QueryString)
        End Sub

        Public Function [Get]() As ManagementObjectCollection
            Return New ManagementObjectCollection(WmiDataFile.Query(_namespacePath, _queryText))
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

    ''' <summary>A WMI class, given as "Class" (in root\cimv2) or "namespace:Class".</summary>
    Public Class ManagementClass
        Implements IDisposable

        Private ReadOnly _namespacePath As String = WmiDataFile.DefaultNamespace
        Private ReadOnly _className As String

        Public Sub New(path As String)
            Dim colon = path.LastIndexOf(":"c)
            If colon >= 0 Then _namespacePath = path.Substring(0, colon)
            _className = path.Substring(colon + 1)
        End Sub

        Public Function GetInstances() As ManagementObjectCollection
            Return New ManagementObjectCollection(WmiDataFile.Query(_namespacePath, "SELECT * FROM " & _className))
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

    ''' <summary>The instances a query returned.</summary>
    Public Class ManagementObjectCollection
        Implements IEnumerable, IDisposable

        Private ReadOnly _items As List(Of ManagementObject)

        Friend Sub New(items As List(Of ManagementObject))
            _items = items
        End Sub

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return _items.GetEnumerator()
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

    ''' <summary>One instance: its properties (typed, see WmiDataFile.ToWmiValue) and methods.</summary>
    Public Class ManagementObject

        Private ReadOnly _namespacePath As String
        Private ReadOnly _className As String
        Private ReadOnly _values As Dictionary(Of String, String)
        Private ReadOnly _selected As HashSet(Of String)

        ''' <param name="selected">The selected property names; Nothing for SELECT *.</param>
        Friend Sub New(namespacePath As String, className As String, values As Dictionary(Of String, String), selected As HashSet(Of String))
            _namespacePath = namespacePath
            _className = className
            _values = values
            _selected = selected
        End Sub

        ''' <summary>The value of a property; Nothing when it was not selected or has no value.</summary>
        Default Public ReadOnly Property Item(propertyName As String) As Object
            Get
                Dim text As String = Nothing
                If _selected IsNot Nothing AndAlso Not _selected.Contains(propertyName) Then Return Nothing
                If Not _values.TryGetValue(propertyName, text) Then Return Nothing
                Return WmiDataFile.ToWmiValue(text)
            End Get
        End Property

        ''' <summary>
        ''' Only WmiMonitorBrightnessMethods.WmiSetBrightness(timeout, brightness): writes the new
        ''' CurrentBrightness (0..100) of the WmiMonitorBrightness instance with the same
        ''' InstanceName back into the data file.
        ''' </summary>
        Public Function InvokeMethod(methodName As String, args As Object()) As Object
            If Not String.Equals(_className, "WmiMonitorBrightnessMethods", StringComparison.OrdinalIgnoreCase) OrElse
               Not String.Equals(methodName, "WmiSetBrightness", StringComparison.OrdinalIgnoreCase) Then
                Throw New ManagementException("Method not found: " & _className & "." & methodName)
            End If

            Dim percent As Long
            If args Is Nothing OrElse args.Length < 2 OrElse Not Long.TryParse(Convert.ToString(args(1)), percent) OrElse
               percent < 0 OrElse percent > 100 Then
                Throw New ManagementException("Invalid method parameter(s)")
            End If

            Dim instanceName As String = Nothing
            _values.TryGetValue("InstanceName", instanceName)
            WmiDataFile.WriteProperty(_namespacePath, "WmiMonitorBrightness", instanceName, "CurrentBrightness", percent.ToString())
            Return Nothing
        End Function
    End Class

End Namespace
