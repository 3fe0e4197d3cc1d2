' Writes battery learning-cycle and session data as XML files in HistoryFolder. The running
' cycle's accumulators are mirrored into one file that SaveActiveLearningCycle overwrites and
' DeleteActiveLearningCycle removes. A finished cycle is appended as a "Zyklus" element to a
' results file. Session values go to a backup and, on status changes, to history snapshots.
' FinishLearningCycle must build the result and read the SOH before ResetLearningCycle clears the
' shared _cycle* fields. Stored numbers and dates use the invariant culture; only the display
' summary uses German formatting.
Imports Guna.UI2.WinForms
Imports Microsoft.Win32
Imports System.Drawing.Text
Imports System.Globalization
Imports System.IO
Imports System.Management
Imports System.Windows.Forms.DataVisualization.Charting
Imports System.Xml.Linq

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Overwrites ActiveLearningCycleFilePath with every cycle accumulator and returns nothing. Any
    ''' I/O or XML error is swallowed, so a failed save leaves the previous file as it was.
    ''' </summary>
    Private Sub SaveActiveLearningCycle(ByVal source As String)

        Try
            ' Nothing is written when no start time is set and all four SOC and energy totals are
            ' zero or below. Right after ResetLearningCycle this is the case, so saving then does
            ' not create an empty file.
            If Not _cycleStartedAt.HasValue AndAlso _cycleChargeSocPercent <= 0D AndAlso _cycleDischargeSocPercent <= 0D AndAlso _cycleChargedWh <= 0D AndAlso _cycleDischargedWh <= 0D Then
                Return
            End If

            Directory.CreateDirectory(HistoryFolder)

            ' Decimals use "0.###", which drops trailing zeros and keeps at most three places:
            ' 12.34567 becomes "12.346" and 5 becomes "5". Dates use the round-trip "o" format,
            ' and an unset date is written as an empty attribute. targetPercent is always written
            ' as "100".
            Dim doc As XDocument = New XDocument(New XDeclaration("1.0", "utf-8", "yes"),
                New XElement("AkkuAktiverLernzyklus",
                    New XAttribute("source", source),
                    New XAttribute("savedAt", Date.Now.ToString("o", CultureInfo.InvariantCulture)),
                    New XAttribute("startedAt", If(_cycleStartedAt.HasValue, _cycleStartedAt.Value.ToString("o", CultureInfo.InvariantCulture), "")),
                    New XAttribute("lastUpdateAt", If(_cycleLastUpdateAt.HasValue, _cycleLastUpdateAt.Value.ToString("o", CultureInfo.InvariantCulture), "")),
                    New XAttribute("lastSoc", _cycleLastSoc.ToString(CultureInfo.InvariantCulture)),
                    New XAttribute("lastMode", If(_cycleLastMode, "")),
                    New XAttribute("targetPercent", 100D.ToString("0.###", CultureInfo.InvariantCulture)),
                    New XAttribute("overallProgressPercent", GetLearningCycleOverallProgressPercent().ToString("0.###", CultureInfo.InvariantCulture)),
                    New XAttribute("chargeSocPercent", _cycleChargeSocPercent.ToString("0.###", CultureInfo.InvariantCulture)),
                    New XAttribute("dischargeSocPercent", _cycleDischargeSocPercent.ToString("0.###", CultureInfo.InvariantCulture)),
                    New XAttribute("chargedWh", _cycleChargedWh.ToString("0.###", CultureInfo.InvariantCulture)),
                    New XAttribute("chargedmAh", _cycleChargedmAh.ToString("0.###", CultureInfo.InvariantCulture)),
                    New XAttribute("dischargedWh", _cycleDischargedWh.ToString("0.###", CultureInfo.InvariantCulture)),
                    New XAttribute("dischargedmAh", _cycleDischargedmAh.ToString("0.###", CultureInfo.InvariantCulture)),
                    New XAttribute("chargeSeconds", _cycleChargeSeconds.ToString(CultureInfo.InvariantCulture)),
                    New XAttribute("dischargeSeconds", _cycleDischargeSeconds.ToString(CultureInfo.InvariantCulture)),
                    New XAttribute("chargeSamples", _cycleChargeSamples.ToString(CultureInfo.InvariantCulture)),
                    New XAttribute("dischargeSamples", _cycleDischargeSamples.ToString(CultureInfo.InvariantCulture)),
                    New XAttribute("chargeSegments", _cycleChargeSegments.ToString(CultureInfo.InvariantCulture)),
                    New XAttribute("dischargeSegments", _cycleDischargeSegments.ToString(CultureInfo.InvariantCulture)),
                    New XAttribute("chargePowerSumW", _cycleChargePowerSumW.ToString("0.###", CultureInfo.InvariantCulture)),
                    New XAttribute("dischargePowerSumW", _cycleDischargePowerSumW.ToString("0.###", CultureInfo.InvariantCulture)),
                    New XAttribute("chargeCurrentSumA", _cycleChargeCurrentSumA.ToString("0.###", CultureInfo.InvariantCulture)),
                    New XAttribute("dischargeCurrentSumA", _cycleDischargeCurrentSumA.ToString("0.###", CultureInfo.InvariantCulture)),
                    New XAttribute("maxChargePowerW", _cycleMaxChargePowerW.ToString("0.###", CultureInfo.InvariantCulture)),
                    New XAttribute("maxDischargePowerW", _cycleMaxDischargePowerW.ToString("0.###", CultureInfo.InvariantCulture)),
                    New XAttribute("maxChargeCurrentA", _cycleMaxChargeCurrentA.ToString("0.###", CultureInfo.InvariantCulture)),
                    New XAttribute("maxDischargeCurrentA", _cycleMaxDischargeCurrentA.ToString("0.###", CultureInfo.InvariantCulture))
                )
            )

            doc.Save(ActiveLearningCycleFilePath)

        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Removes the active-cycle file if it exists; a missing file or a failed delete is ignored.
    ''' </summary>
    Private Sub DeleteActiveLearningCycle()

        Try
            If File.Exists(ActiveLearningCycleFilePath) Then
                File.Delete(ActiveLearningCycleFilePath)
            End If
        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Completes a cycle in a fixed order: store the result, take the SOH, clear the files and
    ''' state, then show the dialog. The save and the SOH read come before ResetLearningCycle
    ''' because both read the accumulators that the reset zeroes.
    ''' </summary>
    Private Sub FinishLearningCycle()

        ' Re-entry guard. A second call while the synchronous steps are still running returns at
        ' once, so the result is not appended twice.
        If _cycleCompletionDialogActive Then
            Return
        End If

        Try
            _cycleCompletionDialogActive = True

            ' If this throws, for example on an unreadable results file, the Catch only shows a
            ' status text. The active-cycle file and the accumulators are then kept, not deleted
            ' or reset.
            Dim resultItem As XElement = SaveCompletedLearningCycleResult()
            Dim measuredSoh As Decimal = GetCycleSohPercent()

            ' Nur plausible SOH-Ergebnisse uebernehmen.
            If measuredSoh > 0D AndAlso measuredSoh <= 150D Then
                ' With the bounds check, a value of 0 or one above 150 leaves the earlier
                ' MeasuredSohPercent and the rating display unchanged.
                MeasuredSohPercent = measuredSoh
                RefreshRatingDisplay()
            End If

            DeleteActiveLearningCycle()
            ResetLearningCycle()
            UpdateCycleFooterProgress()

            ' The dialog is only posted from here. Finally therefore clears the guard before the
            ' dialog actually opens.
            ShowLearningCycleCompletedDialog(resultItem)

        Catch ex As Exception
            SetHeaderStatus("Lernzyklus-Auswertung konnte nicht gespeichert werden: " & ex.Message, False)
        Finally
            _cycleCompletionDialogActive = False
        End Try

    End Sub

    ''' <summary>
    ''' Builds the result element from the current accumulators and appends it under the
    ''' "AkkuZyklusAuswertungen" root. It writes the whole file again. Exceptions are not caught
    ''' here; they reach FinishLearningCycle.
    ''' </summary>
    Private Function SaveCompletedLearningCycleResult() As XElement

        Directory.CreateDirectory(HistoryFolder)

        Dim equivalentFullDischargeWh As Decimal = GetCycleEquivalentFullDischargeWh()
        Dim equivalentFullChargeWh As Decimal = GetCycleEquivalentFullChargeWh()
        Dim measuredSoh As Decimal = GetCycleSohPercent()
        Dim energyBalancePercent As Decimal = GetCycleEnergyBalancePercent()
        ' Used only for displaySummary; every stored attribute uses the invariant culture.
        Dim culture As CultureInfo = CultureInfo.GetCultureInfo("de-DE")

        ' measuredSohPercent and energyBalancePercent are written empty when the value is 0 or
        ' below. energyDifferenceWh is charged minus discharged and can be negative. Minutes come
        ' from seconds / 60: 5430 s gives "90.5". Tracing displaySummary with SOH 87.6, balance
        ' 94.8 and 1234.56 Wh discharged gives "SOH 88 % · Bilanz 95 % · entnommen 1.234,6 Wh"; a
        ' missing SOH or balance is shown as "-".
        Dim resultItem As XElement = New XElement("Zyklus",
            New XAttribute("createdAt", Date.Now.ToString("o", CultureInfo.InvariantCulture)),
            New XAttribute("startDate", If(_cycleStartedAt.HasValue, _cycleStartedAt.Value.ToString("o", CultureInfo.InvariantCulture), "")),
            New XAttribute("endDate", Date.Now.ToString("o", CultureInfo.InvariantCulture)),
            New XAttribute("quality", GetLearningCycleQualityText()),
            New XAttribute("targetPercent", 100D.ToString("0.###", CultureInfo.InvariantCulture)),
            New XAttribute("chargeSocPercent", _cycleChargeSocPercent.ToString("0.###", CultureInfo.InvariantCulture)),
            New XAttribute("dischargeSocPercent", _cycleDischargeSocPercent.ToString("0.###", CultureInfo.InvariantCulture)),
            New XAttribute("chargedWh", _cycleChargedWh.ToString("0.###", CultureInfo.InvariantCulture)),
            New XAttribute("chargedmAh", _cycleChargedmAh.ToString("0.###", CultureInfo.InvariantCulture)),
            New XAttribute("dischargedWh", _cycleDischargedWh.ToString("0.###", CultureInfo.InvariantCulture)),
            New XAttribute("dischargedmAh", _cycleDischargedmAh.ToString("0.###", CultureInfo.InvariantCulture)),
            New XAttribute("equivalentFullChargeWh", equivalentFullChargeWh.ToString("0.###", CultureInfo.InvariantCulture)),
            New XAttribute("equivalentFullDischargeWh", equivalentFullDischargeWh.ToString("0.###", CultureInfo.InvariantCulture)),
            New XAttribute("measuredSohPercent", If(measuredSoh > 0D, measuredSoh.ToString("0.###", CultureInfo.InvariantCulture), "")),
            New XAttribute("energyBalancePercent", If(energyBalancePercent > 0D, energyBalancePercent.ToString("0.###", CultureInfo.InvariantCulture), "")),
            New XAttribute("energyDifferenceWh", (_cycleChargedWh - _cycleDischargedWh).ToString("0.###", CultureInfo.InvariantCulture)),
            New XAttribute("sohRating", GetSohRatingText(measuredSoh)),
            New XAttribute("energyBalanceRating", GetEnergyBalanceRatingText(energyBalancePercent)),
            New XAttribute("nominalWh", NominalEnergyWh.ToString("0.###", CultureInfo.InvariantCulture)),
            New XAttribute("nominalAh", NominalCapacityAh.ToString("0.###", CultureInfo.InvariantCulture)),
            New XAttribute("nominalVoltage", NominalVoltageV.ToString("0.###", CultureInfo.InvariantCulture)),
            New XAttribute("chargeSeconds", _cycleChargeSeconds.ToString(CultureInfo.InvariantCulture)),
            New XAttribute("dischargeSeconds", _cycleDischargeSeconds.ToString(CultureInfo.InvariantCulture)),
            New XAttribute("chargeMinutes", (CDec(_cycleChargeSeconds) / 60D).ToString("0.###", CultureInfo.InvariantCulture)),
            New XAttribute("dischargeMinutes", (CDec(_cycleDischargeSeconds) / 60D).ToString("0.###", CultureInfo.InvariantCulture)),
            New XAttribute("chargeSamples", _cycleChargeSamples.ToString(CultureInfo.InvariantCulture)),
            New XAttribute("dischargeSamples", _cycleDischargeSamples.ToString(CultureInfo.InvariantCulture)),
            New XAttribute("chargeSegments", _cycleChargeSegments.ToString(CultureInfo.InvariantCulture)),
            New XAttribute("dischargeSegments", _cycleDischargeSegments.ToString(CultureInfo.InvariantCulture)),
            New XAttribute("avgChargePowerW", GetAverageCycleChargePowerW().ToString("0.###", CultureInfo.InvariantCulture)),
            New XAttribute("avgDischargePowerW", GetAverageCycleDischargePowerW().ToString("0.###", CultureInfo.InvariantCulture)),
            New XAttribute("avgChargeCurrentA", GetAverageCycleChargeCurrentA().ToString("0.###", CultureInfo.InvariantCulture)),
            New XAttribute("avgDischargeCurrentA", GetAverageCycleDischargeCurrentA().ToString("0.###", CultureInfo.InvariantCulture)),
            New XAttribute("maxChargePowerW", _cycleMaxChargePowerW.ToString("0.###", CultureInfo.InvariantCulture)),
            New XAttribute("maxDischargePowerW", _cycleMaxDischargePowerW.ToString("0.###", CultureInfo.InvariantCulture)),
            New XAttribute("maxChargeCurrentA", _cycleMaxChargeCurrentA.ToString("0.###", CultureInfo.InvariantCulture)),
            New XAttribute("maxDischargeCurrentA", _cycleMaxDischargeCurrentA.ToString("0.###", CultureInfo.InvariantCulture)),
            New XAttribute("displaySummary", "SOH " & If(measuredSoh > 0D, measuredSoh.ToString("N0", culture) & " %", "-") & " · Bilanz " & If(energyBalancePercent > 0D, energyBalancePercent.ToString("N0", culture) & " %", "-") & " · entnommen " & _cycleDischargedWh.ToString("N1", culture) & " Wh")
        )

        Dim document As XDocument

        ' An existing file is loaded and extended, so earlier results stay. Without a file, a new
        ' document with declaration and empty root is started.
        If File.Exists(CycleResultsFilePath) Then
            document = XDocument.Load(CycleResultsFilePath)
            ' A loaded document without a root element is replaced by a new root without a
            ' declaration.
            If document.Root Is Nothing Then
                document = New XDocument(New XElement("AkkuZyklusAuswertungen"))
            End If
        Else
            document = New XDocument(New XDeclaration("1.0", "utf-8", "yes"),
                New XElement("AkkuZyklusAuswertungen"))
        End If

        document.Root.Add(resultItem)
        document.Save(CycleResultsFilePath)

        ' A copy is returned, so the dialog works on an element that is not part of the saved
        ' document.
        Return New XElement(resultItem)

    End Function

    ''' <summary>
    ''' Returns every cycle accumulator to its empty state. _cycleLastSoc becomes -1, which means no
    ''' SOC seen yet, and the start and update times become Nothing. _cycleSaveSeconds is cleared
    ''' here too, though SaveActiveLearningCycle does not write it.
    ''' </summary>
    Private Sub ResetLearningCycle()

        _cycleStartedAt = Nothing
        _cycleLastUpdateAt = Nothing
        _cycleLastSoc = -1
        _cycleLastMode = ""
        _cycleSaveSeconds = 0
        _cycleChargeSocPercent = 0D
        _cycleDischargeSocPercent = 0D
        _cycleChargedWh = 0D
        _cycleChargedmAh = 0D
        _cycleDischargedWh = 0D
        _cycleDischargedmAh = 0D
        _cycleChargeSeconds = 0
        _cycleDischargeSeconds = 0
        _cycleChargeSamples = 0
        _cycleDischargeSamples = 0
        _cycleChargeSegments = 0
        _cycleDischargeSegments = 0
        _cycleChargePowerSumW = 0D
        _cycleDischargePowerSumW = 0D
        _cycleChargeCurrentSumA = 0D
        _cycleDischargeCurrentSumA = 0D
        _cycleMaxChargePowerW = 0D
        _cycleMaxDischargePowerW = 0D
        _cycleMaxChargeCurrentA = 0D
        _cycleMaxDischargeCurrentA = 0D

    End Sub

    ''' <summary>
    ''' A null result shows nothing.
    ''' </summary>
    Private Sub ShowLearningCycleCompletedDialog(ByVal resultItem As XElement)

        Try
            If resultItem Is Nothing Then Return

            ' BeginInvoke queues the dialog on the form's message loop, so FinishLearningCycle
            ' returns before the modal dialog blocks. If the form has no window handle,
            ' BeginInvoke throws and the Catch drops the dialog silently.
            BeginInvoke(Sub()
                            ' Using disposes the dialog after ShowDialog returns. CenterParent
                            ' together with owner Me centres it over this form.
                            Using dialog As New dlgLearningCycleResult(resultItem)
                                dialog.StartPosition = FormStartPosition.CenterParent
                                dialog.ShowDialog(Me)
                            End Using
                        End Sub)

        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Builds a session snapshot with root "AkkuSessionBackup" and tags it with the given source.
    ''' Errors while building are swallowed.
    ''' </summary>
    Private Sub SaveBackupSnapshot(ByVal source As String)

        Try
            Directory.CreateDirectory(HistoryFolder)

            Dim doc As XDocument = New XDocument(New XDeclaration("1.0", "utf-8", "yes"),
                CreateSessionSnapshotElement("AkkuSessionBackup", source))

            ' The XML is serialised without indentation. This method does not write BackupFilePath
            ' itself; it hands the path and text to QueueXmlFileWrite.
            QueueXmlFileWrite(BackupFilePath, doc.ToString(SaveOptions.DisableFormatting))

        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' The session values as attributes; the backup and the history entries share them.
    ''' </summary>
    Private Function CreateSessionSnapshotElement(ByVal elementName As String, ByVal source As String) As XElement

        ' Negative SOC values are written as an empty attribute, so -1 style sentinels never show
        ' up as numbers. The SOH values use "0.0" and always keep one decimal, for example 90
        ' becomes "90.0". The standby flag is written as "True" or "False".
        Return New XElement(elementName,
                    New XAttribute("timestamp", Date.Now.ToString("o", CultureInfo.InvariantCulture)),
                    New XAttribute("source", source),
                    New XAttribute("estimatedSohPercent", If(WindowsSohPercent.HasValue, WindowsSohPercent.Value.ToString("0.0", CultureInfo.InvariantCulture), "")),
                    New XAttribute("measuredSohPercent", If(MeasuredSohPercent.HasValue, MeasuredSohPercent.Value.ToString("0.0", CultureInfo.InvariantCulture), "")),
                    New XAttribute("nominalWh", NominalEnergyWh.ToString("0.###", CultureInfo.InvariantCulture)),
                    New XAttribute("nominalAh", NominalCapacityAh.ToString("0.###", CultureInfo.InvariantCulture)),
                    New XAttribute("nominalVoltage", NominalVoltageV.ToString("0.###", CultureInfo.InvariantCulture)),
                    New XAttribute("fullChargedWh", WindowsFullChargedWh.ToString("0.###", CultureInfo.InvariantCulture)),
                    New XAttribute("designedWh", WindowsDesignedWh.ToString("0.###", CultureInfo.InvariantCulture)),
                    New XAttribute("consumedWh", _consumedWh.ToString("0.###", CultureInfo.InvariantCulture)),
                    New XAttribute("consumedmAh", _consumedmAh.ToString("0.###", CultureInfo.InvariantCulture)),
                    New XAttribute("chargedWh", _chargedWh.ToString("0.###", CultureInfo.InvariantCulture)),
                    New XAttribute("chargedmAh", _chargedmAh.ToString("0.###", CultureInfo.InvariantCulture)),
                    New XAttribute("avgDischargeCurrentA", GetDecimalInvariant(GetAverageDischargeCurrentA(), "0.###")),
                    New XAttribute("avgDischargeCurrentmA", GetDecimalInvariant(GetAverageDischargeCurrentmA(), "0.#")),
                    New XAttribute("avgChargeCurrentA", GetDecimalInvariant(GetAverageChargeCurrentA(), "0.###")),
                    New XAttribute("avgChargeCurrentmA", GetDecimalInvariant(GetAverageChargeCurrentmA(), "0.#")),
                    New XAttribute("avgDischargePowerW", GetDecimalInvariant(GetAverageDischargePowerW(), "0.###")),
                    New XAttribute("avgChargePowerW", GetDecimalInvariant(GetAverageChargePowerW(), "0.###")),
                    New XAttribute("avgDischargemAhPerSecond", GetDecimalInvariant(GetAverageDischargemAhPerSecond(), "0.######")),
                    New XAttribute("avgChargemAhPerSecond", GetDecimalInvariant(GetAverageChargemAhPerSecond(), "0.######")),
                    New XAttribute("avgDischargemAhPerMinute", GetDecimalInvariant(GetAverageDischargemAhPerMinute(), "0.###")),
                    New XAttribute("avgChargemAhPerMinute", GetDecimalInvariant(GetAverageChargemAhPerMinute(), "0.###")),
                    New XAttribute("dischargeStateSeconds", _dischargeStateSeconds.ToString(CultureInfo.InvariantCulture)),
                    New XAttribute("chargeStateSeconds", _chargeStateSeconds.ToString(CultureInfo.InvariantCulture)),
                    New XAttribute("dischargeStateSamples", _dischargeStateSamples.ToString(CultureInfo.InvariantCulture)),
                    New XAttribute("chargeStateSamples", _chargeStateSamples.ToString(CultureInfo.InvariantCulture)),
                    New XAttribute("avgDischargeSampleSeconds", GetDecimalInvariant(GetAverageDischargeSampleSeconds(), "0.###")),
                    New XAttribute("avgChargeSampleSeconds", GetDecimalInvariant(GetAverageChargeSampleSeconds(), "0.###")),
                    New XAttribute("maxDischargeCurrentA", GetDecimalInvariant(_maxDischargeCurrentA, "0.###")),
                    New XAttribute("maxChargeCurrentA", GetDecimalInvariant(_maxChargeCurrentA, "0.###")),
                    New XAttribute("maxDischargePowerW", GetDecimalInvariant(_maxDischargePowerW, "0.###")),
                    New XAttribute("maxChargePowerW", GetDecimalInvariant(_maxChargePowerW, "0.###")),
                    New XAttribute("startSoc", If(_startSoc >= 0, _startSoc.ToString(CultureInfo.InvariantCulture), "")),
                    New XAttribute("currentSoc", If(_currentSoc >= 0, _currentSoc.ToString(CultureInfo.InvariantCulture), "")),
                    New XAttribute("sessionSeconds", _sessionSeconds.ToString(CultureInfo.InvariantCulture)),
                    New XAttribute("pausedSeconds", _totalPausedSeconds.ToString(CultureInfo.InvariantCulture)),
                    New XAttribute("standbyPauseActive", _standbyPauseActive.ToString())
                )

    End Function

    ''' <summary>
    ''' Runs when the battery status changes. It records the latest SOC, writes a history snapshot
    ''' when the reason qualifies, and always writes a backup. A single exception skips all later
    ''' steps, including the discharge-cycle cleanup.
    ''' </summary>
    Private Sub SaveFinalSnapshotOnStatusChange(ByVal m As BatteryMeasurement, ByVal reason As String)

        Try
            ' A missing measurement or a negative SOC keeps the last known _currentSoc. This runs
            ' first so both snapshots record the new value.
            If m IsNot Nothing AndAlso m.SocPercent >= 0 Then
                _currentSoc = m.SocPercent
            End If

            If IsValidForHistory(reason) Then
                SaveHistorySnapshot(reason)
                RefreshHistoryToggleVisibility()
            End If

            ' The source gets the prefix "Final_"; reason "X" is stored as "Final_X".
            SaveBackupSnapshot("Final_" & reason)

            ' A discharge cycle only stays open while the measurement reports discharging. A null
            ' measurement also ends it: the file is deleted, and the loaded flag and start time
            ' are cleared so they do not refer to the deleted file.
            If m Is Nothing OrElse Not m.IsDischarging Then
                DeleteActiveDischargeCycle()
                _activeDischargeCycleLoaded = False
                _activeDischargeCycleStartedAt = Nothing
            End If

        Catch ex As Exception
        End Try

    End Sub

End Class
