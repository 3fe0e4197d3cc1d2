Imports System.Runtime.ExceptionServices
Imports System.Windows.Forms
Imports Microsoft.Win32

''' <summary>Drives the dialogs the way frmMain uses them: modal, under Xvfb.</summary>
Friend Module DialogDriver

    ''' <summary>
    ''' Shows the form with ShowDialog and runs whileShown once it is on screen. whileShown ends the
    ''' dialog with a button; if it fails or leaves the dialog open, the form is closed so that the
    ''' test cannot hang, and the failure is thrown here.
    ''' </summary>
    Friend Function ShowDialogAndDo(form As Form, whileShown As Action) As DialogResult
        ' The handler runs inside ShowDialog's message loop, so an exception is carried out
        ' through this local rather than escaping the Shown event.
        Dim failure As Exception = Nothing
        AddHandler form.Shown, Sub()
                                   Try
                                       whileShown()
                                   Catch ex As Exception
                                       failure = ex
                                   End Try
                                   ' Close on a modal form ends ShowDialog with Cancel. A button
                                   ' that already set DialogResult has ended the loop itself, so
                                   ' Close is skipped then.
                                   If failure IsNot Nothing OrElse form.DialogResult = DialogResult.None Then form.Close()
                               End Sub

        Dim result = form.ShowDialog()
        ' ExceptionDispatchInfo rethrows the assertion with its original stack trace, so the test
        ' reports the failing line inside whileShown rather than this helper.
        If failure IsNot Nothing Then ExceptionDispatchInfo.Capture(failure).Throw()
        Return result
    End Function

    ''' <summary>The value shown next to a caption in a Kennwert/Wert grid.</summary>
    Friend Function ValueOf(grid As DataGridView, caption As String) As String
        For Each row As DataGridViewRow In grid.Rows
            ' Column 0 holds the caption and column 1 the value, and the first matching row wins.
            ' CStr turns an empty cell into an empty string.
            If CStr(row.Cells(0).Value) = caption Then Return CStr(row.Cells(1).Value)
        Next
        Throw New Xunit.Sdk.XunitException("No row " & caption)
    End Function

End Module

''' <summary>
''' Tests the options dialog in two ways: modally, as the main window opens it, and non-modally
''' through TrySave so its message can be read.
''' </summary>
Public Class frmOptionenTests

    Public Sub New()
        ResetUserData()
    End Sub

    <Fact>
    Public Sub ConfirmedSettings_AreWhatAppOptionsLoadReturns()
        ' Options the dialog has no field for are saved first, so the asserts at the end show that
        ' confirming the dialog keeps them rather than resetting them.
        Dim stored = AppOptions.CreateDefault()
        stored.LastHintTabName = "Aktionen"
        stored.TrayInfoShown = True
        stored.Save()
        Dim folder = Path.Combine(AppOptions.DefaultStorageFolder, "Daten")

        Dim result As DialogResult
        Using dlg As New frmOptionen()
            Dim whileShown = Sub()
                ' With default stored options the backup interval field shows 60.
                Assert.Equal("60", dlg.txtBackupInterval.Text)
                dlg.txtMeasurementInterval.Text = "5"
                dlg.txtBackupInterval.Text = "120"
                dlg.txtChartUpdate.Text = "15"
                dlg.txtMaxChartPoints.Text = "600"
                dlg.txtMinSocHistory.Text = "40"
                dlg.txtMinSocSoh.Text = "20"
                dlg.txtChargeEfficiency.Text = "90"
                dlg.txtAgingBars.Text = "30"
                dlg.chkPreventStandby.Checked = True
                dlg.chkStartWithWindows.Checked = False
                dlg.chkStartInTray.Checked = False
                dlg.chkSaveChartCheckboxes.Checked = False
                dlg.chkSaveOnPowerChange.Checked = False
                dlg.chkSaveOnFullCharge.Checked = False
                dlg.chkSaveOnDischargeFinished.Checked = False
                dlg.txtStorageFolder.Text = folder
                ' Clicking OK sets the DialogResult that ends the modal loop, and ShowDialogAndDo
                ' returns that result.
                dlg.btnOk.PerformClick()
            End Sub
            result = ShowDialogAndDo(dlg, whileShown)
        End Using

        Assert.Equal(DialogResult.OK, result)
        Dim loaded = AppOptions.Load()
        ' The values are compared as arrays in the order they were typed, so a mismatch shows its
        ' position.
        Assert.Equal({5, 120, 15, 600, 40, 20, 90, 30},
                     {loaded.MeasurementIntervalSeconds, loaded.BackupIntervalSeconds, loaded.ChartUpdateEverySeconds,
                      loaded.MaxChartPoints, loaded.MinSocDeltaForHistoryPercent, loaded.MinSocDeltaForMeasuredSohPercent,
                      loaded.ChargeEfficiencyPercent, loaded.AgingPreviewBarCount})
        Assert.Equal({True, False, False, False, False, False, False},
                     {loaded.PreventStandbyDuringMeasurement, loaded.StartWithWindows, loaded.StartWithWindowsInTray,
                      loaded.SaveChartCheckboxes, loaded.SaveHistoryOnPowerChange, loaded.SaveHistoryOnFullCharge,
                      loaded.SaveHistoryOnDischargeFinished})
        Assert.Equal(folder, loaded.StorageFolder)
        Assert.Equal("Aktionen", loaded.LastHintTabName)
        Assert.True(loaded.TrayInfoShown)
    End Sub

    <Fact>
    Public Sub NotAWholeNumber_IsRefused_AndNothingIsSaved()
        Using dlg As New frmOptionen()
            ' The dialog is shown non-modally, so TrySave can be called directly and its message
            ' returned instead of appearing in a box.
            dlg.Show()
            dlg.txtBackupInterval.Text = "120"
            ' A comma value must be refused as not a whole number, and the message must name the
            ' field's caption.
            dlg.txtMaxChartPoints.Text = "2,5"

            Dim message As String = ""
            Assert.False(dlg.TrySave(message))
            Assert.Contains("Höchstzahl der Diagrammpunkte", message)
            dlg.Close()
        End Using

        ' The valid backup interval typed before the bad field was not written either; the stored
        ' value is still the default 60.
        Assert.Equal(60, AppOptions.Load().BackupIntervalSeconds)
    End Sub

End Class

''' <summary>
''' Checks that the Run entry for the current user follows StartWithWindows and
''' StartWithWindowsInTray.
''' </summary>
Public Class StartupManagerTests

    <Fact>
    Public Sub RunValue_FollowsTheOptions_WithTrayArgument()
        ' Only the test run's own registry folder may be written (see TestSupport).
        Assert.NotNull(RegistryFolder)
        ' The executable path is expected in double quotes, so a path with spaces stays one
        ' argument.
        Dim program = """" & Application.ExecutablePath & """"
        Dim options = AppOptions.CreateDefault()

        ' Default options have both autostart and tray start on, giving the quoted path followed
        ' by /tray.
        StartupManager.ApplyWindowsAutostart(options)
        Using key = Registry.CurrentUser.OpenSubKey("Software\Microsoft\Windows\CurrentVersion\Run")
            Assert.Equal(program & " /tray", key.GetValue("NotebookBatterieTool"))
        End Using
        Assert.True(StartupManager.IsAutostartRegistered())
        ' The write is expected under the CurrentUser subfolder of RegistryFolder.
        Assert.True(Directory.Exists(Path.Combine(RegistryFolder, "CurrentUser")))

        options.StartWithWindowsInTray = False
        StartupManager.ApplyWindowsAutostart(options)
        ' With tray start off the entry stays but loses its argument.
        Assert.Equal(program, StartupManager.GetAutostartCommand())

        options.StartWithWindows = False
        StartupManager.ApplyWindowsAutostart(options)
        Assert.False(StartupManager.IsAutostartRegistered())
        ' With autostart off the value is removed, and GetAutostartCommand returns an empty string
        ' rather than Nothing.
        Assert.Equal("", StartupManager.GetAutostartCommand())
    End Sub

End Class

Public Class frmInterruptedSessionTests

    ''' <summary>
    ''' The backup leaves measuredSohPercent empty, and the grid is expected to show a dash for it.
    ''' Its sessionSeconds of 5580 are shown as 1:33:00 h.
    ''' </summary>
    Private ReadOnly _backup As XElement =
        <AkkuSessionBackup timestamp="2025-03-01T09:30:00.0000000" source="Backup" currentSoc="38"
            consumedWh="24.5" consumedmAh="2150.7" chargedWh="3.25" measuredSohPercent="" sessionSeconds="5580"/>

    <Fact>
    Public Sub Discard_GivesAbort_AndTheGridsShowBothRoots()
        ' Attributes are stored with dot decimals and round-trip timestamps, and the grids are
        ' expected to show them in German format.
        Dim active = <AkkuAktiverZyklus cycleStartTime="2025-03-01T08:00:00.0000000" source="Timer" startSoc="95"
                         lastSoc="41" socDelta="54" consumedWh="23.456" consumedmAh="2040.6" sessionSeconds="5400"
                         avgDischargePowerW="15.638" loadedFromPreviousRun="True"/>

        Using frm As New frmInterruptedSession(active, _backup)
            Dim whileShown = Sub()
                Assert.Equal("01.03.2025 08:00:00", ValueOf(frm.dgvActiveCycle, "Zyklusbeginn"))
                Assert.Equal("95 %", ValueOf(frm.dgvActiveCycle, "Start-SOC"))
                ' 23.456 Wh is rounded to two decimals with a comma (23,46). The value 2040.6 mAh
                ' is rounded to a whole number with a dot as thousands separator (2.041).
                Assert.Equal("23,46 Wh", ValueOf(frm.dgvActiveCycle, "Entnommene Energie"))
                Assert.Equal("2.041 mAh", ValueOf(frm.dgvActiveCycle, "Entnommene Ladung"))
                ' 5400 seconds are shown as hours:minutes:seconds, 1:30:00 h.
                Assert.Equal("1:30:00 h", ValueOf(frm.dgvActiveCycle, "Sessiondauer"))
                Assert.Equal("15,64 W", ValueOf(frm.dgvActiveCycle, "Ø Entladeleistung"))
                Assert.Equal("Ja", ValueOf(frm.dgvActiveCycle, "Aus früherem Programmlauf fortgesetzt"))
                Assert.Equal("01.03.2025 09:30:00", ValueOf(frm.dgvBackup, "Zeitpunkt"))
                Assert.Equal("38 %", ValueOf(frm.dgvBackup, "Aktueller SOC"))
                Assert.Equal("3,25 Wh", ValueOf(frm.dgvBackup, "Geladene Energie"))
                Assert.Equal("–", ValueOf(frm.dgvBackup, "SOH (gemessen)"))
                ' Discard is expected to end the dialog with Abort, which the main window treats
                ' as deleting the cycle.
                frm.btnDiscard.PerformClick()
            End Sub
            Dim result = ShowDialogAndDo(frm, whileShown)
            Assert.Equal(DialogResult.Abort, result)
        End Using
    End Sub

    <Fact>
    Public Sub Close_GivesCancel_AndAMissingCycleIsSaidSo()
        ' Without an active cycle the grid holds one hint row, and Discard is disabled because
        ' there is nothing to delete.
        Using frm As New frmInterruptedSession(Nothing, _backup)
            Dim whileShown = Sub()
                Assert.Equal("Kein unterbrochener Entladezyklus gespeichert.", ValueOf(frm.dgvActiveCycle, "Hinweis"))
                Assert.Equal("1:33:00 h", ValueOf(frm.dgvBackup, "Sessiondauer"))
                Assert.False(frm.btnDiscard.Enabled)
                ' Close is expected to give Cancel, which differs from the Abort given by Discard.
                frm.btnClose.PerformClick()
            End Sub
            Dim result = ShowDialogAndDo(frm, whileShown)
            Assert.Equal(DialogResult.Cancel, result)
        End Using
    End Sub

End Class

''' <summary>
''' Checks that the learning-cycle result dialog shows the attributes of one Zyklus element,
''' formatted per field.
''' </summary>
Public Class dlgLearningCycleResultTests

    <Fact>
    Public Sub ShowsTheValuesOfTheResultElement()
        ' The dialog rounds each field differently. SOH 91.62 goes to one decimal (91,6 %),
        ' chargedWh 51.234 to two (51,23 Wh), dischargedmAh 3961.6 to a whole number (3.962), and
        ' dischargeMinutes 212.26 to one decimal (212,3), while the current keeps three decimals.
        Dim item = <Zyklus startDate="2025-02-28T20:15:00.0000000" endDate="2025-03-01T11:40:30.0000000" quality="Sehr gut"
                       measuredSohPercent="91.62" sohRating="gut" energyBalancePercent="88.4" energyBalanceRating="unauffällig"
                       chargedWh="51.234" chargedmAh="4480" dischargedWh="45.25" dischargedmAh="3961.6"
                       chargeMinutes="90.5" dischargeMinutes="212.26" avgChargePowerW="33.96" avgDischargePowerW="12.79"
                       avgChargeCurrentA="2.95" avgDischargeCurrentA="1.118"
                       displaySummary="SOH 92 % · Bilanz 88 % · entnommen 45,3 Wh"/>

        Using dlg As New dlgLearningCycleResult(item)
            Dim whileShown = Sub()
                ' The summary label shows displaySummary as it is stored.
                Assert.Equal("SOH 92 % · Bilanz 88 % · entnommen 45,3 Wh", dlg.lblSummary.Text)
                Assert.Equal("Sehr gut", ValueOf(dlg.dgvResult, "Qualität der Messung"))
                Assert.Equal("91,6 %", ValueOf(dlg.dgvResult, "Gemessener SOH"))
                Assert.Equal("gut", ValueOf(dlg.dgvResult, "SOH-Bewertung"))
                Assert.Equal("88,4 %", ValueOf(dlg.dgvResult, "Energiebilanz"))
                Assert.Equal("unauffällig", ValueOf(dlg.dgvResult, "Bewertung der Energiebilanz"))
                Assert.Equal("51,23 Wh", ValueOf(dlg.dgvResult, "Geladene Energie"))
                Assert.Equal("3.962 mAh", ValueOf(dlg.dgvResult, "Entnommene Ladung"))
                Assert.Equal("212,3 min", ValueOf(dlg.dgvResult, "Entladedauer"))
                Assert.Equal("1,118 A", ValueOf(dlg.dgvResult, "Ø Entladestrom"))
                Assert.Equal("28.02.2025 20:15:00", ValueOf(dlg.dgvResult, "Beginn"))
                Assert.Equal("01.03.2025 11:40:30", ValueOf(dlg.dgvResult, "Ende"))
                dlg.btnClose.PerformClick()
            End Sub
            ' The result is not checked here; the dialog only has to close after the asserts.
            ShowDialogAndDo(dlg, whileShown)
        End Using
    End Sub

End Class
