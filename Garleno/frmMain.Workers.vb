Option Explicit On

Imports System.ComponentModel
Imports System.Drawing.Printing
Imports System.IO
Imports System.Threading
Imports Dundas.Charting.WinControl
Imports Dundas.Gauges.WinControl
Imports Infragistics.Win
Imports Infragistics.Win.Misc
Imports Infragistics.Win.UltraWinEditors
Imports Infragistics.Win.UltraWinGrid

''' <content>
''' Contains methods and properties related to the main
''' Garleno form.
''' </content>
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region " Private Fields "

    ''' <summary>
    ''' Set while a quarter mile or dyno run holds the reader that a PID scan was using; the scan
    ''' starts again when the run ends.
    ''' </summary>
    Private ResumeScan As Boolean = False

#End Region

#Region " Private Methods - Event Handlers "

    ''' <summary>
    '''   Occurs when the quarter mile run has finished.
    ''' </summary>
    '''
    Private Sub QuarterMileWorkerCompleted(ByVal _Sender As System.Object, ByVal _Event As System.ComponentModel.RunWorkerCompletedEventArgs)

        ' RunWorkerCompleted is raised on the thread that started the worker, so the labels are
        ' set directly here without Invoke_Update.
        Try

            RemoveHandler LoggingWorker.DoWork, AddressOf QuarterMileWorkHandler
            RemoveHandler LoggingWorker.RunWorkerCompleted, AddressOf QuarterMileWorkerCompleted
            ProgramStatus = AppUtilities.AppState.Ready
            If _Event.Cancelled = True Then
                Quarter4TimeLabel.Text = "Cancelled"
            End If
            EnableRealTimeDataAcquisition(False)
        Catch ex As Exception
            AppUtilities.LogException(ex, "19.61", True)
        Finally
            ' In Finally so the button leaves its "Cancel" state even when the status update
            ' throws.
            QuarterMileStartButton.Text = "Start"
        End Try

    End Sub

    ''' <summary>
    '''   Performs the quarter mile run.
    ''' </summary>
    '''
    Private Sub QuarterMileWork(ByVal _Worker As BackgroundWorker, ByVal _Event As System.ComponentModel.DoWorkEventArgs)

        Try

            'Reset quarter mile display
            ResetQuarterMileDisplays()

            'Setup variables for quarter mile run
            Dim lStopwatch As New Stopwatch
            ' Accumulated from speed and elapsed time; the loop stops at 1320, and the eighth mark
            ' below uses 660, half of it (a quarter and an eighth of a mile in feet).
            Dim lVehicleDistance As Single = 0
            Dim lPidData As ScaledPid = Nothing
            Dim lVehicleSpeed As Single = 0
            Dim lElapsedInterval As Integer = 0
            Dim lTimeOffset As Integer = 0
            Dim l60Recorded As Boolean = False
            ' These flags make each split be written once, on the first sample that crosses its
            ' threshold.
            Dim l1_8MRecorded As Boolean = False

            'Start quarter mile run
            Do While ProgramStatus = AppUtilities.AppState.QuarterMile _
                  AndAlso _Worker.CancellationPending = False _
                  AndAlso lVehicleDistance < 1320.0F

                'Service the request
                SyncLock AppUtilities.ActiveReader
                    lPidData = CType(AppUtilities.ActiveReader.ReadCurrentPid(13S), ScaledPid)
                    lVehicleSpeed = UnitConverter.ConvertValue(lPidData.UnitOfMeasureDefault, CSng(lPidData.Value), lPidData.ConversionType)
                End SyncLock

                'Start the stop watch immediately upon the vehicle moving
                If lStopwatch.IsRunning = False AndAlso _
                   lVehicleSpeed > 1.0F Then

                    ' Until this runs, ElapsedMilliseconds stays 0. The interval below is then 0
                    ' and no distance accrues, so time and distance both count from the first
                    ' sample above 1.0.
                    lStopwatch.Start()

                End If

                'Determine the ellapsed time since the last given program
                'cycle.
                lElapsedInterval = lStopwatch.ElapsedMilliseconds - lTimeOffset

                'Log the time-offset 
                lTimeOffset = lStopwatch.ElapsedMilliseconds

                'Accumulate the distance traveled. The accuracy of the quarter mile
                'timer will improve with more accurate speed PID readings from the
                'ECU.
                lVehicleDistance += UnitConverter.ConvertDistance(lVehicleSpeed, lPidData.UnitOfMeasureDefault, lElapsedInterval)

                'Determine if a speed of 60 was reached
                If l60Recorded = False AndAlso _
                   lVehicleSpeed >= 60.0F Then

                    ' "/" is floating-point division in VB, so 1234 ms becomes 1.234 and formats
                    ' as "01.234".
                    Invoke_Update(Quarter60TimeLabel, Format(lTimeOffset / 1000, "00.000"))
                    l60Recorded = True
                End If

                'Determine if the 1/8 mile has been reached
                If l1_8MRecorded = False AndAlso _
                   lVehicleDistance >= 660.0F Then

                    Invoke_Update(Quarter8TimeLabel, Format(lTimeOffset / 1000, "00.000"))
                    Invoke_Update(Quarter8SpeedLabel, _
                                  String.Format("{0:0.00} {1}", lVehicleSpeed, UnitConverter.UnitLabel(lPidData.UnitOfMeasureDefault, UnitConverter.MeasureKind.Speed)))
                    l1_8MRecorded = True
                End If

                'Adjust the quarter mile timer's digit mask if necessary
                If lTimeOffset >= 100000 Then

                    ' 100000 ms is 100 s, the point where the time gains a third whole-second
                    ' digit (99.999 to 100.000). ResetQuarterMileDisplays puts the mask back to 5.
                    Me.Invoke(New ActionHandler(Sub() QuarterMileTimeGauge.NumericIndicators(0).Digits = 6))
                End If

                'Display the elapsed time and speed
                Invoke_Update(QuarterMileTimeGauge, 0, lTimeOffset / 1000)
                Invoke_Update(QuarterMileSpeedGauge, 0, lVehicleSpeed)

                Invoke_Update(CurrentSpeedLabel, _
                              String.Format("{0:0.00} {1}", lVehicleSpeed, _
                              UnitConverter.UnitLabel(lPidData.UnitOfMeasureDefault, UnitConverter.MeasureKind.Speed)))
            Loop

            'Stop the stop watch
            lStopwatch.Stop()

            'Determine the reason for lopp exit and end the
            'background worker.
            If _Worker.CancellationPending = True Then

                ' Setting Cancel makes the completed handler see Cancelled = True and show
                ' "Cancelled".
                _Event.Cancel = True
            Else

                'Display final quarter mile numbers
                Invoke_Update(QuarterMileSpeedGauge, 0, lVehicleSpeed)
                ' Reached when the distance hits 1320 or ProgramStatus leaves QuarterMile. The
                ' last sample's time and speed are shown as the final figures.
                Invoke_Update(QuarterMileTimeGauge, 0, lTimeOffset / 1000)
                Invoke_Update(Quarter4TimeLabel, Format(lTimeOffset / 1000, "00.000"))
                Invoke_Update(Quarter4SpeedLabel, _
                              String.Format("{0:0.00} {1}", lVehicleSpeed, _
                              UnitConverter.UnitLabel(lPidData.UnitOfMeasureDefault, UnitConverter.MeasureKind.Speed)))

            End If
        Catch ex As Exception
            AppUtilities.LogException(ex, "19.62", True)
        End Try

    End Sub

    ''' <summary>
    '''   Resets the <see cref="QUARTER MILE">quarter mile</see> group.
    ''' </summary>
    '''
    Private Sub ResetQuarterMileDisplays()

        Invoke_Update(Quarter60TimeLabel, String.Empty)
        Invoke_Update(Quarter4SpeedLabel, String.Empty)
        Invoke_Update(Quarter4TimeLabel, String.Empty)
        Invoke_Update(Quarter8SpeedLabel, String.Empty)
        Invoke_Update(Quarter8TimeLabel, String.Empty)
        Invoke_Update(CurrentSpeedLabel, String.Empty)
        ' Back to 5 digits, which QuarterMileWork raises to 6 once a run passes 100 seconds; set on
        ' the window's thread, as the run calls this from its worker.
        Me.Invoke(New ActionHandler(Sub() QuarterMileTimeGauge.NumericIndicators(0).Digits = 5))
        Invoke_Update(QuarterMileTimeGauge, 0, 0)
        Invoke_Update(QuarterMileSpeedGauge, 0, 0)

    End Sub

    ''' <summary>
    ''' Bound to QuarterMileStartButton; as with the dyno, the button text is the state: "Start"
    ''' starts a quarter mile run, "Cancel" cancels the running one.
    ''' </summary>
    Private Sub OnQuarterMileRunClick(ByVal _sender As Object, ByVal _e As EventArgs) Handles QuarterMileStartButton.Click

        Try

            QuarterMileStartButton.Enabled = False
            If QuarterMileStartButton.Text = "Start" Then

                'Only start the quarter mile run if there is a valid OBD connection
                If ConnectToInterface() = True Then

                    ' QuarterMileWorkerCompleted removes these handlers again.
                    AddHandler LoggingWorker.DoWork, AddressOf QuarterMileWorkHandler
                    AddHandler LoggingWorker.RunWorkerCompleted, AddressOf QuarterMileWorkerCompleted
                    ProgramStatus = AppUtilities.AppState.QuarterMile
                    EnableRealTimeDataAcquisition(True)
                    LoggingWorker.RunWorkerAsync()
                    QuarterMileStartButton.Text = "Cancel"
                End If
            Else

                LoggingWorker.CancelAsync()
            End If
        Catch ex As Exception
            AppUtilities.LogException(ex, "19.62.1", True)
        Finally
            QuarterMileStartButton.Enabled = True
        End Try

    End Sub

    ''' <summary>
    ''' The sender of DoWork is the worker that raised it, which QuarterMileWork polls for
    ''' cancellation.
    ''' </summary>
    Private Sub QuarterMileWorkHandler(ByVal _Sender As System.Object, ByVal _Event As System.ComponentModel.DoWorkEventArgs)

        QuarterMileWork(CType(_Sender, BackgroundWorker), _Event)

    End Sub

    ''' <summary>
    ''' Bound to DynoStartButton; each click either starts a dyno run or cancels the running one.
    ''' </summary>
    Private Sub OnDynoStartClick(ByVal _sender As Object, ByVal _e As EventArgs) Handles DynoStartButton.Click

        ToggleDynoTest()

    End Sub

    ''' <summary>
    ''' The button text is the state: "Start" means idle, anything else means a run is in progress.
    ''' </summary>
    Private Sub ToggleDynoTest()

        Try

            ' Disabled while the click is handled. The Finally block re-enables it, and it also
            ' runs for the Exit Sub on a validation failure.
            DynoStartButton.Enabled = False
            If DynoStartButton.Text = "Start" Then

                'Ensure the user has entered the basic dyno information
                If DynoWeightEditor.Value Is Nothing OrElse _
                   CInt(DynoWeightEditor.Value) < 1 Then

                    MsgBox("Vehicle weight required.", MsgBoxStyle.Exclamation, "Dyno data required")
                    Exit Sub
                End If

                ' CInt rounds first, so a value such as 0.4 becomes 0 and is rejected.
                If Not IsNumeric(TireWidthTextBox.Text) OrElse _
                   CInt(TireWidthTextBox.Text) < 1 Then

                    MsgBox("Vehicle tire width required.", MsgBoxStyle.Exclamation, "Dyno data required")
                    Exit Sub
                End If

                If Not IsNumeric(AspectRatioTextBox.Text) OrElse _
                   CInt(AspectRatioTextBox.Text) < 1 Then

                    MsgBox("Tire aspect ration required.", MsgBoxStyle.Exclamation, "Dyno data required")
                    Exit Sub
                End If

                If Not IsNumeric(WheelDiameterTextBox.Text) OrElse _
                   CInt(WheelDiameterTextBox.Text) < 1 Then

                    MsgBox("Tire diameter required.", MsgBoxStyle.Exclamation, "Dyno data required")
                    Exit Sub
                End If

                'Only start the dyno run is there is a valid OBD connection
                If ConnectToInterface() = True Then

                    ' DynoWorkerCompleted removes these handlers again.
                    AddHandler LoggingWorker.DoWork, AddressOf DynoWorkHandler
                    AddHandler LoggingWorker.RunWorkerCompleted, AddressOf DynoWorkerCompleted
                    ' Must be set before RunWorkerAsync: both dyno loops keep running only while
                    ' the status is Dyno and would otherwise end at once.
                    ProgramStatus = AppUtilities.AppState.Dyno
                    EnableRealTimeDataAcquisition(True)
                    LoggingWorker.RunWorkerAsync()
                    DynoStartButton.Text = "Cancel"
                End If
            Else

                ' CancelAsync only sets CancellationPending. The worker loops check it, and
                ' DynoWorkerCompleted resets the button text.
                LoggingWorker.CancelAsync()
            End If
        Catch ex As Exception
            AppUtilities.LogException(ex, "19.63", True)
        Finally
            DynoStartButton.Enabled = True
        End Try
    End Sub

    Private Sub DynoWorkHandler(ByVal _Sender As System.Object, ByVal _Event As System.ComponentModel.DoWorkEventArgs)

        Try

            ' The sender of DoWork is the worker that raised it, which RunDynoTest polls for
            ' cancellation.
            RunDynoTest(CType(_Sender, BackgroundWorker), _Event)
        Catch ex As Exception
            AppUtilities.LogException(ex, "19.64", True)
        End Try

    End Sub

    ''' <summary>
    '''   Occurs when the dyno run has finished.
    ''' </summary>
    '''
    Private Sub DynoWorkerCompleted(ByVal _Sender As System.Object, ByVal _Event As System.ComponentModel.RunWorkerCompletedEventArgs)

        Try

            RemoveHandler LoggingWorker.DoWork, AddressOf DynoWorkHandler
            RemoveHandler LoggingWorker.RunWorkerCompleted, AddressOf DynoWorkerCompleted
            ProgramStatus = AppUtilities.AppState.Ready
            ' Cancelled reflects the _Event.Cancel set by RunDynoTest when CancellationPending was
            ' seen.
            If _Event.Cancelled = True Then
                TorqueLabel.Text = "Cancelled"
                HorsepowerLabel.Text = "Cancelled"
            End If
            EnableRealTimeDataAcquisition(False)
        Catch ex As Exception
            AppUtilities.LogException(ex, "19.65", True)
        Finally
            DynoStartButton.Text = "Start"
        End Try

    End Sub

    ''' <summary>
    ''' Runs on the worker thread. Waits for the vehicle to move, then plots a point for each sample
    ''' until speed drops, cancel is requested or the status leaves Dyno.
    ''' </summary>
    Private Sub RunDynoTest(ByVal _Worker As BackgroundWorker, ByVal _Event As System.ComponentModel.DoWorkEventArgs)

        Dim lStopwatch As New Stopwatch
        Dim lLastVehicleSpeed As Single = 0
        Dim lElapsedInterval As Integer
        Dim lTimeOffset As Integer = 0
        Dim lVehicleDistance As Single = 0
        Dim lEngineRpm As Double
        Dim lRecordedEngineRpm As Double = 0
        Dim lVehicleSpeedMeasurements As UnitConverter.UnitSystem
        Dim lVehicleWeight As Single
        Dim lVehicleSpeed As Single = 0
        Dim lTireWidthInMillimeters As Single
        Dim lTireAspectRatio As Single
        Dim lTireDiameterInInches As Single
        Dim lPeakTorque As Double
        Dim lPeakHorsepower As Double
        Dim lNewRpm As Boolean

        'Fetch vehicle data
        lVehicleSpeed = 0
        ' These reads sit outside the Try. A non-numeric text box makes the implicit Single
        ' conversion throw, and that is caught by DynoWorkHandler instead.
        lVehicleSpeedMeasurements = CType(AppUtilities.ActiveReader.PIDs(13S), ScaledPid).UnitOfMeasureDefault
        lVehicleWeight = DynoWeightEditor.Value
        lTireWidthInMillimeters = TireWidthTextBox.Text
        lTireAspectRatio = AspectRatioTextBox.Text
        lTireDiameterInInches = WheelDiameterTextBox.Text
        lPeakHorsepower = 0
        lPeakTorque = 0

        Try

            'Start with a clean slate
            ResetDynoDisplays()

            'Wait for the vehicle to start moving
            Do

                SyncLock AppUtilities.ActiveReader

                    ' Only compared with zero, so the raw value is used without unit conversion.
                    lVehicleSpeed = CSng(AppUtilities.ActiveReader.ReadCurrentPid(13S).Value)
                End SyncLock

                If lVehicleSpeed = 0 Then

                    ' Polls about once per millisecond while stationary.
                    Application.DoEvents()

                    System.Threading.Thread.Sleep(1)

                End If
            Loop While ProgramStatus = AppUtilities.AppState.Dyno _
                      AndAlso _Worker.CancellationPending = False _
                      AndAlso lVehicleSpeed <= 0F

            'Start dyno run
            If ProgramStatus = AppUtilities.AppState.Dyno AndAlso _
               _Worker.CancellationPending = False AndAlso _
               lVehicleSpeed > 0F Then

                'Enable the stopwatch
                lStopwatch.Start()

                lNewRpm = False
                Do

                    'Service the request
                    SyncLock AppUtilities.ActiveReader

                        lEngineRpm = CDbl(AppUtilities.ActiveReader.ReadCurrentPid(12S).Value)
                    End SyncLock

                    ' lRecordedEngineRpm only ever rises. A zero or lower reading keeps the
                    ' previous highest RPM, so the X value sent to the chart never goes backward.
                    If lEngineRpm > 0 AndAlso lEngineRpm > lRecordedEngineRpm Then

                        lRecordedEngineRpm = lEngineRpm
                        lNewRpm = True
                    End If


                    'Service the request
                    SyncLock AppUtilities.ActiveReader

                        lVehicleSpeed = UnitConverter.ConvertValue(UnitConverter.UnitSystem.Standard, CSng(AppUtilities.ActiveReader.ReadCurrentPid(13S).Value), UnitConverter.MeasureKind.Speed)
                    End SyncLock

                    ' A sample is used only if speed has not dropped below the last accepted one.
                    ' Equal speed continues, and any drop sets speed to 0, which ends the loop.
                    If lVehicleSpeed >= lLastVehicleSpeed Then

                        'Determine the ellapsed time since the last given program
                        'cycle.
                        lElapsedInterval = lStopwatch.ElapsedMilliseconds - lTimeOffset

                        'Log the time-offset 
                        lTimeOffset = lStopwatch.ElapsedMilliseconds

                        'Update last speed measurement
                        lLastVehicleSpeed = lVehicleSpeed

                        'Accumulate the distance traveled (the speed is in MPH here).
                        lVehicleDistance += UnitConverter.ConvertDistance(lVehicleSpeed, UnitConverter.UnitSystem.Standard, lElapsedInterval)

                        'Calculate dyno measurement
                        Dim lDyno As UnitConverter.TorqueResult = UnitConverter.CalculateTorque(lVehicleDistance, _
                                                                                        lTimeOffset / 1000, _
                                                                                        lVehicleWeight, _
                                                                                        lTireWidthInMillimeters, _
                                                                                        lTireAspectRatio, _
                                                                                        lTireDiameterInInches, _
                                                                                        lVehicleSpeed, _
                                                                                        lRecordedEngineRpm)
                        'Display dyno values
                        PlotDynoPoint(lDyno.HP, lDyno.Torque, lRecordedEngineRpm)

                        If lDyno.HP > lPeakHorsepower Then

                            lPeakHorsepower = lDyno.HP
                            ' CInt rounds the peak and RPM to whole numbers for display, e.g.
                            ' 187.6 @ 4499.5 shows as "188 @ 4500" (VB rounds .5 to even).
                            Invoke_Update(HorsepowerLabel, _
                                          String.Format("{0} @ {1} RPM", _
                                                        CInt(lPeakHorsepower), _
                                                        CInt(lRecordedEngineRpm)))
                        End If

                        If lDyno.Torque > lPeakTorque Then

                            lPeakTorque = lDyno.Torque
                            Invoke_Update(TorqueLabel, _
                                          String.Format("{0} @ {1} RPM", _
                                                        CInt(lPeakTorque), _
                                                        CInt(lRecordedEngineRpm)))
                        End If
                    Else

                        lVehicleSpeed = 0F

                    End If

                Loop While ProgramStatus = AppUtilities.AppState.Dyno AndAlso _
                           _Worker.CancellationPending = False AndAlso _
                           lVehicleSpeed <> 0F

            End If

            'Determine the reason for lopp exit and end the
            'background worker.
            If _Worker.CancellationPending = True Then

                _Event.Cancel = True
            End If
        Catch ex As Exception
            AppUtilities.LogException(ex, "19.66", True)
        End Try

    End Sub

    Private Sub ResetDynoDisplays()

        ' Series 0 and 1 are the same indexes PlotDynoPoint writes torque (0) and horsepower (1)
        ' to.
        Invoke_Update(DynoChart, 0)
        Invoke_Update(DynoChart, 1)
        Invoke_Update(HorsepowerLabel, "0 @ 0 RPM")
        Invoke_Update(TorqueLabel, "0 @ 0 RPM")

    End Sub


    Private Sub PlotDynoPoint(ByVal _Horsepower As Double, ByVal _Torque As Double, ByVal _EngineRpm As Double)

        Invoke_Update(DynoChart, 1, _EngineRpm, _Horsepower)
        Invoke_Update(DynoChart, 0, _EngineRpm, _Torque)

    End Sub

    ''' <summary>
    ''' True: a quarter mile or dyno run, its state already set, takes the reader, and a PID scan
    ''' that is running stops first. False: the run is over, and that scan starts again (a plain
    ''' scan: a data log ended with it).
    ''' </summary>
    Private Sub EnableRealTimeDataAcquisition(ByVal _Enable As Boolean)

        Try

            If _Enable = True Then

                ' The scan ends at the run's state after the read it is in; its last updates and
                ' its completed handler run on this thread, so messages are pumped meanwhile.
                ResumeScan = ScanWorker.IsBusy
                Do While ScanWorker.IsBusy
                    Application.DoEvents()
                    System.Threading.Thread.Sleep(1)
                Loop
            ElseIf ResumeScan = True Then

                ResumeScan = False
                ProgramStatus = AppUtilities.AppState.ScanningPIDs
                ScanWorker.RunWorkerAsync()
            End If
        Catch ex As Exception
            AppUtilities.LogException(ex, "19.63.1", True)
        End Try

    End Sub

    ''' <summary>
    '''   Binds the dyno data.
    ''' </summary>
    ''' 
    Private Sub LoadVehicleData()

        ' Without a loaded profile the dyno fields keep their current values.
        If Vehicle IsNot Nothing Then

            DynoWeightEditor.Value = Vehicle.VehicleWeight
            DynoWeightUnitCombo.Text = Vehicle.VehicleWeightMeasurement
            TireWidthTextBox.Text = CStr(Vehicle.VehicleTireWidth)
            AspectRatioTextBox.Text = CStr(Vehicle.VehicleAspectRatio)
            WheelDiameterTextBox.Text = CStr(Vehicle.VehicleTireDiameter)
        End If

    End Sub

    ''' <summary>
    '''   Saves the vehicle weight.
    ''' </summary>
    '''
    Private Sub OnDynoWeightChanged(ByVal _sender As Object, ByVal _e As EventArgs) Handles DynoWeightEditor.Validated

        Try

            ' CInt of an empty editor (Nothing) gives 0, so clearing the field saves a weight of
            ' 0.
            Vehicle.VehicleWeight = CInt(DynoWeightEditor.Value)
            Vehicle.SaveToXml()
        Catch ex As Exception
            AppUtilities.LogException(ex, "19.67", True)
        End Try

    End Sub

    ''' <summary>
    '''   Saves the vehicle weight measurement.
    ''' </summary>
    '''
    Private Sub OnDynoWeightUnitChanged(ByVal _sender As Object, ByVal _e As EventArgs) Handles DynoWeightUnitCombo.Validated

        Try

            Vehicle.VehicleWeightMeasurement = DynoWeightUnitCombo.Text
            Vehicle.SaveToXml()
        Catch ex As Exception
            AppUtilities.LogException(ex, "19.68", True)
        End Try

    End Sub

    ''' <summary>
    '''   Saves the tire width.
    ''' </summary>
    '''
    Private Sub OnTireWidthChanged(ByVal _sender As Object, ByVal _e As EventArgs) Handles TireWidthTextBox.Validated

        Try

            ' Passing the property ByRef makes VB copy TryParse's result back. A failed parse
            ' therefore also sets VehicleTireWidth to 0, but that value is not saved here.
            If Integer.TryParse(TireWidthTextBox.Text, Vehicle.VehicleTireWidth) = True Then

                'Save new tire width settings
                Vehicle.SaveToXml()
            Else

                'Ignore entry and set to default
                TireWidthTextBox.Text = 0
            End If
        Catch ex As Exception
            AppUtilities.LogException(ex, "19.69", True)
        End Try

    End Sub

    ''' <summary>
    '''   Saves the tire aspect ratio.
    ''' </summary>
    '''
    Private Sub OnAspectRatioChanged(ByVal _sender As Object, ByVal _e As EventArgs) Handles AspectRatioTextBox.Validated

        Try

            ' As with tire width, a failed parse leaves VehicleAspectRatio at 0 in memory,
            ' unsaved.
            If Integer.TryParse(AspectRatioTextBox.Text, Vehicle.VehicleAspectRatio) = True Then

                'Save new tire Ratio settings
                Vehicle.SaveToXml()
            Else

                'Ignore entry and set to default
                AspectRatioTextBox.Text = 0
            End If
        Catch ex As Exception
            AppUtilities.LogException(ex, "19.70", True)
        End Try

    End Sub

    ''' <summary>
    '''   Saves the wheel diameter.
    ''' </summary>
    '''
    Private Sub OnWheelDiameterChanged(ByVal _sender As Object, ByVal _e As EventArgs) Handles WheelDiameterTextBox.Validated

        Try

            ' As with tire width, a failed parse leaves VehicleTireDiameter at 0 in memory,
            ' unsaved.
            If Integer.TryParse(WheelDiameterTextBox.Text, Vehicle.VehicleTireDiameter) = True Then

                'Save new tire diameter settings
                Vehicle.SaveToXml()
            Else

                'Ignore entry and set to default
                WheelDiameterTextBox.Text = 0
            End If
        Catch ex As Exception
            AppUtilities.LogException(ex, "19.71", True)
        End Try

    End Sub

#Region " Print Chart Event Handlers "

    ''' <summary>
    '''   Shows the page setup and a print preview of the dyno chart.
    ''' </summary>
    '''
    Private Sub PrintDynoChart()

        Try

            'Create a page setup dialog for the user
            Dim pageSetupDialog As New PageSetupDialog

            'Grab a reference to the applications page setting
            Dim printerDocument As PrintDocument = DynoChart.Printing.PrintDocument

            'Assign the document
            pageSetupDialog.Document = printerDocument

            'Display the page setup dialog
            If pageSetupDialog.ShowDialog(Me) = DialogResult.OK Then

                'Save the current 
                Dim lHeight As Integer = DynoChart.Height
                ' The on-screen size is kept so it can be restored after the preview.
                Dim lWidth As Integer = DynoChart.Width

                'Resize the charts to fit the output printer
                DynoChart.Height = printerDocument.DefaultPageSettings.PaperSize.Height
                ' PaperSize is in hundredths of an inch and is used here as pixels; Letter gives
                ' 850 x 1100.
                DynoChart.Width = printerDocument.DefaultPageSettings.PaperSize.Width

                'Preview print output
                DynoChart.Printing.PrintPreview()

                'Reset chart dimentions
                DynoChart.Height = lHeight
                ' Restored only after PrintPreview returns.
                DynoChart.Width = lWidth
            End If
        Catch ex As Exception

            AppUtilities.LogException(ex, "19.72", True)
        End Try

    End Sub

#End Region

#Region " Data Log Event Handlers "

    ''' <summary>
    '''   Saves the data log to a file.
    ''' </summary>
    '''
    Private Sub OnExportDataLogClick(ByVal _sender As Object, ByVal _e As EventArgs) Handles DataLogSaveButton.Click

        ExportDataLogToFile()

    End Sub

    Private Sub ExportDataLogToFile()

        Try

            Dim lFileName As String = PromptDataLogFileName()
            ' An empty name means the dialog was cancelled or failed, and nothing is written.
            If lFileName.Length > 0 Then

                'open file for writing and write the data-log
                Using lStreamW As New StreamWriter(lFileName)
                    Dim lRow As DataRow
                    For Each lRow In LogTable.Rows

                        ' Only the query is quoted. A row comes out like "Q", 1500, False, 3.25. A
                        ' query containing a quote or the other fields containing commas will
                        ' split into extra CSV columns.
                        lStreamW.Write(String.Format("""{0}"", {1}, {2}, {3}{4}", _
                                                     lRow("Query"), _
                                                     lRow("Value"), _
                                                     lRow("Metric"), _
                                                     lRow("TimeStamp"), _
                                                     vbNewLine))
                    Next

                    'Close the stream
                    lStreamW.Close()
                End Using
            End If

        Catch ex As Exception

            AppUtilities.LogException(ex, "19.73", True)
        End Try

    End Sub

    Private Sub OnClearDataLogClick(ByVal _Sender As Object, ByVal _Event As System.EventArgs) Handles DataLogClearButton.Click

        ClearDataLog()

    End Sub

    Private Sub ClearDataLog()

        Try

            LogTable.Clear()

        Catch ex As Exception

            AppUtilities.LogException(ex, "19.74", True)
        End Try

    End Sub

    Private Sub AppendDataLogRow(ByVal _Query As String, ByVal _Value As String)

        Try

            Dim lTs As DateTime
            Dim lTicks As Long
            Dim lTimeStamp As String

            ' Index 1 gives the raw file time, 2 the file-time ticks since DataLogStartTime, and 3 the
            ' same interval in seconds. Any other index gives the local date/time text.
            Select Case DataLogTimeStampCombo.SelectedIndex

                Case UnitConverter.TimeStampMode.FileDateTime

                    lTs = Now
                    lTicks = lTs.ToFileTime
                    lTimeStamp = lTicks.ToString
                    Exit Select

                Case UnitConverter.TimeStampMode.TickOffset100ns

                    lTs = Now
                    lTimeStamp = CStr(lTs.ToFileTime - DataLogStartTime)
                    Exit Select

                Case UnitConverter.TimeStampMode.TickOffset1s

                    'File times are measured in 100-nanosecond intervals.
                    'This equates to 1/10,000,000th of one second 
                    lTs = Now
                    ' For example, a difference of 25,000,000 ticks is written as 2.5.
                    lTimeStamp = CStr((lTs.ToFileTime - DataLogStartTime) / 10000000.0)
                    Exit Select

                Case Else

                    lTs = Now
                    lTimeStamp = lTs.ToString
                    Exit Select

            End Select

            ' In direct mode rows go straight to the file and never reach LogTable, so grid
            ' export, clear and print do not see them.
            If DirectFileCheck.Checked = True Then

                'Write the data directly to the selected file
                If LogWriter Is Nothing Then

                    'Open a stream to the file
                    ConnectToDataLog()
                End If

                ' Inside the argument list "=" compares rather than assigns, so the third field is
                ' True when speed units are metric and False otherwise.
                LogWriter.WriteLine(String.Format("""{0}"", {1}, {2}, {3}", _Query, _Value, (PrimaryMeasurementType = UnitConverter.UnitSystem.Metric), lTimeStamp))
            Else

                'Save the data to a temp store
                LogTable.Rows.Add(_Query, _Value, (PrimaryMeasurementType = UnitConverter.UnitSystem.Metric), lTimeStamp)
                ' Marks the new row Unchanged so the table holds no pending changes.
                LogTable.AcceptChanges()
            End If
        Catch ex As Exception

            AppUtilities.LogException(ex, "19.75", True)
        End Try

    End Sub


#Region " Sub-Methods "

    ''' <summary>
    '''   Stores whether the data log is written directly to a file.
    ''' </summary>
    '''
    Private Sub OnDataLogDirectFileChanged(ByVal _Sender As Object, ByVal _Event As System.EventArgs) Handles DirectFileCheck.CheckedChanged

        IsDirectFileLog = DirectFileCheck.Checked

    End Sub

    ''' <summary>
    '''   Stores the selected data log time stamp mode.
    ''' </summary>
    '''
    Private Sub OnDataLogTimeStampChanged(ByVal _Sender As Object, ByVal _Event As System.EventArgs) Handles DataLogTimeStampCombo.ValueChanged

        ' The combo value is converted to Short and then to TimeStampMode.
        DataLogTimeStamp = CType(CShort(DataLogTimeStampCombo.Value), UnitConverter.TimeStampMode)

    End Sub

    ''' <summary>
    '''   Opens store file location.
    ''' </summary>
    ''' 
    Private Function PromptDataLogFileName() As String

        ' Stays empty when the dialog is cancelled or throws; callers test Length to detect this.
        Dim lAns As String = String.Empty

        Try

            Using lSaveFileDialog As New SaveFileDialog

                'Set the default file to use for data-logging
                With lSaveFileDialog
                    .DefaultExt = AppUtilities.CsvFileExtension
                    .Filter = String.Format("Data Logs (*{0})|*{0}", AppUtilities.CsvFileExtension)
                    .InitialDirectory = AppUtilities.GetDataPath(AppUtilities.DataLogsFolder, "")

                    If .ShowDialog() = DialogResult.OK Then
                        'Connect to the selected store file
                        lAns = .FileName
                    End If

                End With
            End Using

        Catch ex As Exception

            AppUtilities.LogException(ex, "19.76", True)
        End Try

        Return lAns

    End Function

    ''' <summary>
    '''   Opens the file a log written straight to a file goes to. With no file chosen the rows go
    '''   to the grid.
    ''' </summary>
    '''
    Private Sub ConnectToDataLog()

        Try

            Dim lFileName As String = PromptDataLogFileName()
            If lFileName.Length > 0 Then
                LogWriter = New StreamWriter(lFileName)
            Else
                DirectFileCheck.Checked = False
            End If
        Catch ex As Exception

            AppUtilities.LogException(ex, "19.48", True)
        End Try

    End Sub

    ''' <summary>
    '''   Closes the file of a log written straight to a file.
    ''' </summary>
    '''
    Private Sub CloseDataLog()

        If LogWriter IsNot Nothing Then
            LogWriter.Close()
            LogWriter = Nothing
        End If

    End Sub

    ''' <summary>
    '''   Prints the data log
    ''' </summary>
    ''' 
    Private Sub PrintDataLog()

        Try

            'Define the print document object
            Dim lPrintDocument As New System.Drawing.Printing.PrintDocument
            Dim lPageSetup As New PageSetupDialog
            lPageSetup.Document = lPrintDocument
            If lPageSetup.ShowDialog(Me) = DialogResult.OK Then

                'Setup print preview page setup
                DataLogGrid.PrintPreview(DataLogGrid.DisplayLayout, lPrintDocument)
            End If
        Catch ex As Exception

            AppUtilities.LogException(ex, "19.77", True)
        End Try

    End Sub

    ''' <summary>
    '''   Configures the print preview of the data log.
    ''' </summary>
    '''
    Private Sub DataLogPrintPreviewSetup(ByVal _Sender As Object, ByVal _Event As CancelablePrintPreviewEventArgs) Handles DataLogGrid.InitializePrintPreview, FreezeFrameGrid.InitializePrintPreview

        Try

            'Set the print preview form's state and location
            _Event.PrintPreviewSettings.Zoom = 1.0
            ' WorkingArea excludes the taskbar, so the preview fills the usable desktop.
            _Event.PrintPreviewSettings.DialogLeft = SystemInformation.WorkingArea.X
            _Event.PrintPreviewSettings.DialogTop = SystemInformation.WorkingArea.Y
            _Event.PrintPreviewSettings.DialogWidth = SystemInformation.WorkingArea.Width
            _Event.PrintPreviewSettings.DialogHeight = SystemInformation.WorkingArea.Height

            'Configure the print preview settings for the Data-log (or the freeze frame)
            Dim lTitle As String = If(_Sender Is FreezeFrameGrid, "Garleno Freeze Frame " & FreezeFrameDtcLabel.Text, "Garleno Data Log")
            _Event.DefaultLogicalPageLayoutInfo.FitWidthToPages = 1
            _Event.DefaultLogicalPageLayoutInfo.PageHeader = lTitle
            _Event.DefaultLogicalPageLayoutInfo.PageHeaderHeight = 40
            _Event.DefaultLogicalPageLayoutInfo.PageHeaderAppearance.FontData.SizeInPoints = 14
            _Event.DefaultLogicalPageLayoutInfo.PageHeaderAppearance.TextHAlign = Infragistics.Win.HAlign.Center
            _Event.DefaultLogicalPageLayoutInfo.PageHeaderBorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
            _Event.DefaultLogicalPageLayoutInfo.PageFooter = "Page <#>"
            _Event.DefaultLogicalPageLayoutInfo.PageFooterHeight = 20
            _Event.DefaultLogicalPageLayoutInfo.PageFooterAppearance.TextHAlign = Infragistics.Win.HAlign.Right
            _Event.DefaultLogicalPageLayoutInfo.PageFooterAppearance.FontData.Italic = Infragistics.Win.DefaultableBoolean.True
            _Event.DefaultLogicalPageLayoutInfo.PageFooterBorderStyle = Infragistics.Win.UIElementBorderStyle.Solid
            _Event.DefaultLogicalPageLayoutInfo.ClippingOverride = Infragistics.Win.UltraWinGrid.ClippingOverride.Yes
            _Event.PrintDocument.DocumentName = lTitle
        Catch ex As Exception

            AppUtilities.LogException(ex, "19.78", True)
        End Try

    End Sub

#End Region

#End Region

#End Region

#Region " Cross-Thread Updates "

    ''' <summary>
    ''' The worker routines set the window's controls through these, on the window's thread.
    ''' </summary>
    Private Sub Invoke_Update(ByVal _Control As System.Windows.Forms.Control, ByVal _Text As String)
        If _Control.InvokeRequired Then
            _Control.Invoke(New ControlTextHandler(AddressOf Invoke_Update), _Control, _Text)
        Else
            _Control.Text = _Text
        End If
    End Sub

    Private Sub Invoke_Update(ByVal _Control As GaugeContainer, ByVal _Index As Integer, ByVal _Value As Double)
        If _Control.InvokeRequired Then
            _Control.Invoke(New GaugeValueHandler(AddressOf Invoke_Update), _Control, _Index, _Value)
        Else
            _Control.Values(_Index).Value = _Value
        End If
    End Sub

    Private Sub Invoke_Update(ByVal _Control As Chart, ByVal _Series As Integer)
        If _Control.InvokeRequired Then
            _Control.Invoke(New ChartSeriesHandler(AddressOf Invoke_Update), _Control, _Series)
        Else
            _Control.Series(_Series).Points.Clear()
        End If
    End Sub

    Private Sub Invoke_Update(ByVal _Control As Chart, ByVal _Series As Integer, ByVal _ValueX As Double, ByVal _ValueY As Double)
        If _Control.InvokeRequired Then
            _Control.Invoke(New ChartPointHandler(AddressOf Invoke_Update), _Control, _Series, _ValueX, _ValueY)
        Else
            _Control.Series(_Series).Points.AddXY(_ValueX, _ValueY)
        End If
    End Sub

    Private Sub SetGridCellText(ByVal _Cell As UltraGridCell, ByVal _Value As String)
        If Me.InvokeRequired Then
            Me.Invoke(New GridCellTextHandler(AddressOf SetGridCellText), _Cell, _Value)
        Else
            _Cell.Value = _Value
        End If
    End Sub

#End Region

#Region " PID Scan "

    ''' <summary>
    ''' The PID scan, run by ScanWorker while the program is in a scanning state: pass after pass it
    ''' reads the PIDs ticked on the Main tab and those of the gauges and charts, and shows each
    ''' reading on the window's thread. A paused scan waits; any other state (ready, a quarter-mile,
    ''' dyno or O2 run, a connection closing, exit) ends it.
    ''' </summary>
    Private Sub RunPidScan(ByVal _Sender As Object, ByVal _Event As DoWorkEventArgs)

        Dim lWorker As BackgroundWorker = CType(_Sender, BackgroundWorker)
        Try
            Do While Not lWorker.CancellationPending
                Select Case ProgramStatus
                    Case AppUtilities.AppState.ScanningPIDs, AppUtilities.AppState.ScanningPIDsDataLog
                        For Each lPid As Short In CType(Me.Invoke(New Func(Of List(Of Short))(AddressOf ScanPids)), List(Of Short))
                            ' A pause, a stop or another run takes effect before the next read.
                            If ProgramStatus <> AppUtilities.AppState.ScanningPIDs AndAlso ProgramStatus <> AppUtilities.AppState.ScanningPIDsDataLog Then Exit For
                            Dim lRequest As ObdRequest = AppUtilities.ActiveReader.PIDs(lPid)
                            Dim lAnswered As Boolean

                            ' Only the read holds the reader: the window's thread takes it too.
                            SyncLock AppUtilities.ActiveReader
                                lAnswered = AppUtilities.ActiveReader.ReadPid(lRequest, ObdDevice.ScanCommand.RequestCurrentDiagnosticData, 0) <> "NO DATA"
                            End SyncLock

                            If lAnswered Then
                                PidSampleCounts(lPid) = If(PidSampleCounts.ContainsKey(lPid), PidSampleCounts(lPid), 0) + 1
                                Me.Invoke(New ShortPidHandler(AddressOf ShowPidValue), lPid)
                                If lPid = ObdDevice.MonitorId.MonitorStatusSinceDTCsCleared Then
                                    SetMilStatus(CType(lRequest, MonitorStatusPid).MilOn, CType(lRequest, MonitorStatusPid).NumberOfFaults)
                                    RefreshTestGrids(ObdDevice.MonitorId.MonitorStatusSinceDTCsCleared)
                                End If
                            End If
                        Next
                    Case AppUtilities.AppState.ScanningPIDsPause, AppUtilities.AppState.ScanningPIDsDataLogPause
                        Thread.Sleep(100)
                    Case Else
                        Exit Do
                End Select
            Loop
        Catch ex As Exception
            AppUtilities.LogException(ex, "19.45", True)
        End Try

    End Sub

    ''' <summary>
    ''' A log written straight to a file is closed once the scan has ended.
    ''' </summary>
    Private Sub OnPidScanCompleted(ByVal _Sender As Object, ByVal _Event As RunWorkerCompletedEventArgs)

        CloseDataLog()

    End Sub

    ''' <summary>
    ''' The PIDs of the next pass: those ticked on the Main tab (a tick being edited counts), then
    ''' those of the gauges and charts.
    ''' </summary>
    Private Function ScanPids() As List(Of Short)

        Dim lPids As New List(Of Short)
        MainPidGrid.UpdateData()
        For Each lRow As DataRow In DirectCast(MainPidGrid.DataSource, DataTable).Rows
            If CBool(lRow("Selected")) Then lPids.Add(CShort(lRow("PID")))
        Next
        For Each lPid As Short In PidReadings.Keys
            If Not lPids.Contains(lPid) Then lPids.Add(lPid)
        Next
        Return lPids

    End Function

    ''' <summary>
    ''' Shows a PID's new reading: in its row on the Main tab, on the gauges and charts that show it
    ''' and, while data logging, as a row of the log.
    ''' </summary>
    Private Sub ShowPidValue(ByVal _PID As Short)

        Try
            Dim lRequest As ObdRequest = AppUtilities.ActiveReader.PIDs(_PID)
            Dim lText As String = PidValueText(lRequest)
            Dim lShown As String = lText
            If ShowUnits AndAlso TypeOf lRequest Is ScaledPid Then lShown = (lText & " " & UnitConverter.UnitLabel(PrimaryMeasurementType, CType(lRequest, ScaledPid).ConversionType)).TrimEnd

            For Each lRow As DataRow In DirectCast(MainPidGrid.DataSource, DataTable).Rows
                If CShort(lRow("PID")) = _PID Then lRow("Value") = lShown
            Next

            ' The gauges and charts convert the metric reading to their own units.
            If PidReadings.ContainsKey(_PID) Then
                For Each lView As ChartGaugeEnabledBase In PidReadings(_PID)
                    lView.Value(_PID) = CDbl(lRequest.Value)
                Next
            End If

            If ProgramStatus = AppUtilities.AppState.ScanningPIDsDataLog Then AppendDataLogRow(lRequest.PIDName, lText)
        Catch ex As Exception
            AppUtilities.LogException(ex, "19.46", True)
        End Try

    End Sub

    ''' <summary>
    ''' A reading as text: a scaled value in the chosen units with its format, any other as read.
    ''' </summary>
    Private Function PidValueText(ByVal _Request As ObdRequest) As String

        If TypeOf _Request Is ScaledPid Then
            With CType(_Request, ScaledPid)
                Return String.Format(.FormatString(PrimaryMeasurementType), UnitConverter.ConvertValue(PrimaryMeasurementType, CSng(.Value), .ConversionType))
            End With
        End If
        Return Convert.ToString(_Request.Value)

    End Function

    ''' <summary>
    ''' The scan and data-log tools move the program between its scanning states, which the scan
    ''' worker follows: start (a paused scan or log goes on), pause (a log pauses with its scan) and
    ''' stop (stopping the log leaves the scan running). A quarter-mile, dyno or O2 run keeps its
    ''' state.
    ''' </summary>
    Private Sub ChangeScanState(ByVal _ToolKey As String)

        Try
            Dim lLogging As Boolean = (ProgramStatus = AppUtilities.AppState.ScanningPIDsDataLog OrElse ProgramStatus = AppUtilities.AppState.ScanningPIDsDataLogPause)

            Select Case ProgramStatus
                Case AppUtilities.AppState.Ready, AppUtilities.AppState.ScanningPIDs, AppUtilities.AppState.ScanningPIDsPause, _
                     AppUtilities.AppState.ScanningPIDsDataLog, AppUtilities.AppState.ScanningPIDsDataLogPause
                Case Else
                    Exit Sub
            End Select

            Select Case _ToolKey
                Case "mnuScanStart"
                    ProgramStatus = If(lLogging, AppUtilities.AppState.ScanningPIDsDataLog, AppUtilities.AppState.ScanningPIDs)
                Case "mnuDataLogStart"
                    If Not lLogging Then
                        ' A new log: its time stamps count from now, and one written straight to
                        ' a file asks for the file first.
                        DataLogStartTime = Now.ToFileTime
                        If IsDirectFileLog Then ConnectToDataLog()
                    End If
                    ProgramStatus = AppUtilities.AppState.ScanningPIDsDataLog
                Case "mnuScanPause"
                    If ProgramStatus <> AppUtilities.AppState.Ready Then ProgramStatus = If(lLogging, AppUtilities.AppState.ScanningPIDsDataLogPause, AppUtilities.AppState.ScanningPIDsPause)
                Case "mnuDataLogPause"
                    If lLogging Then ProgramStatus = AppUtilities.AppState.ScanningPIDsDataLogPause
                Case "mnuScanStop"
                    ProgramStatus = AppUtilities.AppState.Ready
                Case "mnuDataLogStop"
                    If lLogging Then
                        ProgramStatus = AppUtilities.AppState.ScanningPIDs
                        CloseDataLog()
                    End If
            End Select

            If ProgramStatus <> AppUtilities.AppState.Ready AndAlso Not ScanWorker.IsBusy Then ScanWorker.RunWorkerAsync()
        Catch ex As Exception
            AppUtilities.LogException(ex, "19.47", True)
        End Try

    End Sub

#End Region

#Region " Private Delegates "

    ''' <summary>
    ''' Signatures for invoking work across threads. The control, gauge and chart ones match the
    ''' argument lists passed to Invoke_Update from the worker routines in this file.
    ''' </summary>
    Private Delegate Sub OpenStateHandler(ByVal _Open As Boolean)
    Private Delegate Sub PidByteHandler(ByVal _PID As Byte)
    Private Delegate Sub ShowMessageHandler(ByVal _Message As String, ByVal _Location As String, ByVal _Owner As Form)
    Private Delegate Sub ShowExceptionHandler(ByVal _Ex As Exception, ByVal _Location As String, ByVal _Owner As Form)
    Private Delegate Sub ActionHandler()
    Private Delegate Sub StringHandler(ByVal _String As String)
    Private Delegate Sub TextEditorRefHandler(ByRef _InfragisticsTextBox As UltraTextEditor)
    Private Delegate Sub TroubleCodeHandler(ByVal _TroubleCodeMILOn As Boolean, ByVal _TroubleCodeCount As Byte)
    Private Delegate Function GetPidListHandler() As List(Of PidCode)
    Private Delegate Sub IntValueHandler(ByVal _NewValue As Integer)
    Private Delegate Sub ShortPidHandler(ByVal _PID As Short)
    Private Delegate Sub ShortPidNotifier(ByVal _PID As Short)
    Private Delegate Sub SetProgramStatusHandler(ByVal _SetProgramStatus As AppUtilities.AppState)
    Private Delegate Sub VoidActionHandler()
    Private Delegate Sub ControlTextHandler(ByVal _Control As System.Windows.Forms.Control, ByVal _Text As String)
    Private Delegate Sub GaugeValueHandler(ByVal _Control As Dundas.Gauges.WinControl.GaugeContainer, ByVal _Index As Integer, ByVal _Value As Double)
    Private Delegate Sub ChartPointHandler(ByVal _Control As Dundas.Charting.WinControl.Chart, ByVal _Series As Integer, ByVal _ValueX As Double, ByVal _ValueY As Double)
    Private Delegate Sub ChartSeriesHandler(ByVal _Control As Dundas.Charting.WinControl.Chart, ByVal _Series As Integer)
    Private Delegate Sub GridCellTextHandler(ByVal _Cell As Infragistics.Win.UltraWinGrid.UltraGridCell, ByVal _Value As String)
    Private Delegate Sub GridCellBoolHandler(ByVal _Cell As Infragistics.Win.UltraWinGrid.UltraGridCell, ByVal _Value As Boolean)

#End Region

End Class
