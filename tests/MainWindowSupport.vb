Imports System.Reflection

''' <summary>
''' Drives the main window in tests: its private members through reflection, the message loop
''' pumped until a condition holds, modal dialogs answered, and the WMI data copy edited.
''' </summary>
Friend Module MainWindowSupport

    Private Const MemberFlags As BindingFlags = BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public

    Public Function GetMember(target As Object, name As String) As Object
        Dim field = target.GetType().GetField(name, MemberFlags)
        If field IsNot Nothing Then Return field.GetValue(target)
        Return target.GetType().GetProperty(name, MemberFlags).GetValue(target)
    End Function

    Public Sub SetMember(target As Object, name As String, value As Object)
        Dim field = target.GetType().GetField(name, MemberFlags)
        If field IsNot Nothing Then
            field.SetValue(target, value)
        Else
            target.GetType().GetProperty(name, MemberFlags).SetValue(target, value)
        End If
    End Sub

    Public Function CallMember(target As Object, name As String, ParamArray args() As Object) As Object
        Return target.GetType().GetMethod(name, MemberFlags).Invoke(target, args)
    End Function

    Public Function ControlText(target As Object, name As String) As String
        Return DirectCast(GetMember(target, name), Control).Text
    End Function

    Public Function PumpUntil(condition As Func(Of Boolean), Optional timeoutSeconds As Integer = 20) As Boolean
        Dim deadline = DateTime.Now.AddSeconds(timeoutSeconds)
        Do
            Application.DoEvents()
            If condition() Then Return True
            Threading.Thread.Sleep(20)
        Loop While DateTime.Now < deadline
        Return False
    End Function

    ''' <summary>
    ''' Runs the action and answers every modal window that opens meanwhile (message boxes and
    ''' dialogs, and windows without a taskbar button such as Mono's printing status window):
    ''' answer reads the window and returns the result that closes it. Waits until
    ''' expectedDialogs windows were answered; returns what each showed.
    ''' </summary>
    Public Function AnswerDialogs(action As Action, answer As Func(Of Form, DialogResult), Optional expectedDialogs As Integer = 1) As List(Of String)
        Dim shown As New List(Of String)
        Dim answered As New List(Of Form)
        Dim watcher As New Timer() With {.Interval = 100}
        AddHandler watcher.Tick, Sub()
                                     For Each frm In Application.OpenForms.Cast(Of Form)().ToList()
                                         If (frm.Modal OrElse Not frm.ShowInTaskbar) AndAlso Not answered.Contains(frm) AndAlso frm.Visible Then
                                             answered.Add(frm)
                                             shown.Add(DialogText(frm))
                                             ' Closing a window may open the next one at once (Mono's print preview
                                             ' repaints and shows its error box again). The watcher does not tick
                                             ' while its own tick runs, so the answer is posted and the tick returns.
                                             frm.BeginInvoke(Sub() frm.DialogResult = answer(frm))
                                         End If
                                     Next
                                 End Sub
        watcher.Start()
        Try
            action()
            PumpUntil(Function() shown.Count >= expectedDialogs)
        Finally
            watcher.Stop()
            watcher.Dispose()
        End Try
        Return shown
    End Function

    ''' <summary>A message box's text, else the window's type name and title.</summary>
    Public Function DialogText(frm As Form) As String
        Dim messageField = frm.GetType().GetField("msgbox_text", MemberFlags)
        If messageField IsNot Nothing Then Return CStr(messageField.GetValue(frm))
        Return frm.GetType().Name & ": " & frm.Text
    End Function

    Public Function ShowMainWindow() As frmMain
        Dim window As New frmMain()
        Threading.SynchronizationContext.SetSynchronizationContext(New WindowSynchronizationContext(window))
        window.Show()
        Return window
    End Function

    ''' <summary>
    ''' As Windows Forms does for the program, awaited work continues on the window's thread. (Mono's
    ''' own context posts to the thread that first created a control, which a test may not be.)
    ''' </summary>
    Private Class WindowSynchronizationContext
        Inherits Threading.SynchronizationContext

        Private ReadOnly _window As Control

        Public Sub New(window As Control)
            _window = window
        End Sub

        Public Overrides Sub Post(callback As Threading.SendOrPostCallback, state As Object)
            _window.BeginInvoke(callback, state)
        End Sub
    End Class

    Public Sub CloseMainWindow(window As frmMain)
        SetMember(window, "_allowRealClose", True)
        window.Close()
        window.Dispose()
    End Sub

    ''' <summary>Waits for the main window to have processed a reading that satisfies the condition.</summary>
    Public Function WaitForReading(window As frmMain, condition As Func(Of BatteryMeasurement, Boolean)) As Boolean
        ' Win32_Battery is read at most every 5 seconds; a test's change of the charge is read at once.
        SetMember(window, "_nextWin32BatteryRead", DateTime.MinValue)
        Return PumpUntil(Function()
                             Dim latest = TryCast(GetMember(window, "_latestProcessedMeasurement"), BatteryMeasurement)
                             Return latest IsNot Nothing AndAlso GetMember(window, "_pendingLatestMeasurement") Is Nothing AndAlso condition(latest)
                         End Function)
    End Function

    Public Sub EditWmiData(dataFile As String, className As String, ParamArray assignments() As String)
        Dim doc = XDocument.Load(dataFile)
        For Each instance In doc.Descendants(className)
            For Each assignment In assignments
                Dim parts = assignment.Split("="c)
                instance.SetAttributeValue(parts(0), parts(1))
            Next
        Next
        ' The main window reads the file on a worker thread, and Mono refuses a write while it is open.
        For attempt = 1 To 20
            Try
                doc.Save(dataFile)
                Return
            Catch ex As IOException When attempt < 20
                Threading.Thread.Sleep(50)
            End Try
        Next
    End Sub

    Public Sub SetOnBattery(dataFile As String)
        EditWmiData(dataFile, "BatteryStatus", "PowerOnline=false", "Discharging=true", "Charging=false", "DischargeRate=10500", "ChargeRate=0")
    End Sub

    Public Sub SetOnMains(dataFile As String, charging As Boolean)
        EditWmiData(dataFile, "BatteryStatus", "PowerOnline=true", "Discharging=false", "Charging=" & charging.ToString(),
                    "DischargeRate=0", "ChargeRate=" & If(charging, "25000", "0"))
    End Sub

    Public Sub SetCharge(dataFile As String, percent As Integer)
        EditWmiData(dataFile, "Win32_Battery", "EstimatedChargeRemaining=" & percent)
    End Sub

    Public Function StorageFile(name As String) As String
        Return Path.Combine(AppOptions.DefaultStorageFolder, name)
    End Function

End Module
