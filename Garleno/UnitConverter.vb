''' <summary>
''' Converts measurements stored in metric into the chosen unit system and labels them, and supplies
''' byte and hex helpers plus the distance and torque arithmetic for timed runs. UnitLabel and
''' ConvertValue share one rule, that only UnitSystem.Standard changes anything, so a label matches
''' its converted value. SplitWord and CombineBytes undo each other. Most functions catch their own
''' exceptions, log them through AppUtilities.LogException with codes under 22, and return zero or
''' Nothing instead of throwing.
''' </summary>
Module UnitConverter

    ''' <summary>
    ''' Location codes passed to LogException in this module start with this code, as "22.1".
    ''' </summary>
    Private Const ModuleCode As String = "22"

#Region "Unit Conversions"

    ''' <summary>
    '''     Represents measurement or preferred measurement system.
    ''' </summary>
    Friend Enum UnitSystem As Byte
        [Metric]
        Standard
        ''' <summary>
        ''' Unknown sits apart at &amp;HFF; UnitLabel treats it as Metric and ConvertValue returns
        ''' values unchanged for it.
        ''' </summary>
        Unknown = &HFF
    End Enum

    ''' <summary>
    '''     Represents the format for date and time conversion.
    ''' </summary>
    Friend Enum TimeStampMode As Short
        [DateTime]
        FileDateTime
        TickOffset100ns
        TickOffset1s
        Unknown = &HFF
    End Enum

    ''' <summary>
    '''     Represents the tracking data type of the parameter.
    ''' </summary>
    Friend Enum MeasureKind As Byte
        None
        Temp
        Speed
        Pressure_kPa_PSI
        Pressure_Pa_inH2O
        Pressure_kPa_inHg
        FlowMass
        Percentage
        Voltage
        Degree
        Seconds
        Lambda
        Milliamps
    End Enum 'MeasureKind

    ''' <summary>
    '''     Convert the <c>MeasureKind</c> into a display string.
    ''' </summary>
    ''' <param name="measurementType">Represents the measurement system.</param>
    ''' <param name="unitType">Represents the tracking data type of the parameter.</param>
    Friend Function UnitLabel(ByVal measurementType As UnitSystem, _
                              ByVal unitType As MeasureKind) As String
        'Convert MeasureKind to a display string
        Dim ReturnValue As String = ""
        ' ConvertValue leaves every system but Standard metric, so its label is the metric one.
        If measurementType <> UnitSystem.Standard Then measurementType = UnitSystem.Metric
        ' Kinds with a metric/standard pair choose by system, the rest have one label for both,
        ' and None has no Case and returns "". For example, Temp with Unknown becomes Metric first
        ' and gives °C.
        Select Case unitType
            Case MeasureKind.Pressure_kPa_PSI
                If measurementType = UnitSystem.Metric Then
                    ReturnValue = "kPa"
                Else
                    ReturnValue = "PSI"
                End If
            Case MeasureKind.Pressure_Pa_inH2O
                If measurementType = UnitSystem.Metric Then
                    ReturnValue = "Pa"
                Else
                    ReturnValue = "in H2O"
                End If
            Case MeasureKind.Pressure_kPa_inHg
                If measurementType = UnitSystem.Metric Then
                    ReturnValue = "kPa"
                Else
                    ReturnValue = "in Hg"
                End If
            Case MeasureKind.Speed
                If measurementType = UnitSystem.Metric Then
                    ReturnValue = "KPH"
                Else
                    ReturnValue = "MPH"
                End If
            Case MeasureKind.Temp
                If measurementType = UnitSystem.Metric Then
                    ReturnValue = "°C"
                Else
                    ReturnValue = "°F"
                End If
            Case MeasureKind.FlowMass
                If measurementType = UnitSystem.Metric Then
                    ReturnValue = "g/s"
                Else
                    ReturnValue = "lb/min"
                End If
            Case MeasureKind.Percentage
                ReturnValue = "%"
            Case MeasureKind.Voltage
                ReturnValue = "V"
            Case MeasureKind.Degree
                ReturnValue = "°"
            Case MeasureKind.Seconds
                ReturnValue = "sec"
            Case MeasureKind.Lambda
                ReturnValue = "Lambda"
            Case MeasureKind.Milliamps
                ReturnValue = "mA"

        End Select
        Return ReturnValue
    End Function 'UnitLabel

    ''' <summary>
    '''     Convert data based on the type of the parameter.
    ''' </summary>
    ''' <param name="measurementType">Represents preferred measurement system.</param>
    ''' <param name="measurement">Data</param>
    ''' <param name="unitType">Represents the tracking data type of the parameter.</param>
    Friend Function ConvertValue(ByVal measurementType As UnitSystem, _
                                 ByVal measurement As Single, _
                                 ByVal unitType As MeasureKind) As Single
        Try
            ' Only Standard converts; Metric and Unknown pass the value through. Temp 100 gives
            ' 100 × 1.8 + 32 = 212 °F, and Speed 100 gives about 62.14 MPH.
            If measurementType = UnitSystem.Standard Then
                '**NOTE**
                'Data is Stored in Metric
                'kPa to inHg = Pressure * 0.2953
                'Pa to inH2O = Pressure / 249.089
                'kPa to PSI = Pressure * 0.14503773773020923
                'km/h to mi/h = Speed * 0.621371192237334
                'C to F = (Temp * 1.8) + 32.0
                'gram/sec to lb/min = FlowMass * 0.132277357
                Select Case unitType
                    Case MeasureKind.Pressure_kPa_inHg
                        Return CSng(measurement * 0.2953)
                    Case MeasureKind.Pressure_Pa_inH2O
                        ' One inch of water is 249.089 Pa, so this divides: 498.178 Pa gives 2.
                        Return CSng(measurement / 249.089)
                    Case MeasureKind.Pressure_kPa_PSI
                        Return CSng(measurement * 0.14503773773020923)
                    Case MeasureKind.Speed
                        Return CSng(measurement * 0.621371192237334)
                    Case MeasureKind.Temp
                        Return CSng(measurement * 1.8 + 32.0)
                    Case MeasureKind.FlowMass
                        Return CSng(measurement * 0.132277357)
                    Case MeasureKind.None, MeasureKind.Percentage, MeasureKind.Voltage, _
                         MeasureKind.Degree, MeasureKind.Seconds, MeasureKind.Lambda, MeasureKind.Milliamps
                        Return measurement
                End Select
            Else
                Return measurement
            End If
        Catch ex As Exception
            AppUtilities.LogException(ex, "22.1", True)
        End Try

    End Function 'ConvertValue

    ''' <summary>
    ''' theMPG is never assigned, so this returns the Single default 0.
    ''' </summary>
    Friend Function DefaultValue() As Single
        Dim theMPG As Single
        Return theMPG

    End Function 'DefaultValue

#End Region

    Friend Function FormatHexByte(ByVal theByte As Byte, _
                                  ByVal withPrefix As Boolean) As String
        Try
            Dim theString As String
            ' Hex adds no leading zero, so values below &H10 are padded: 10 gives "0A". With the
            ' prefix each byte becomes "$0A " with a trailing space.
            If theByte < &H10 Then
                theString = "0" & Hex(theByte)
            Else
                theString = Hex(theByte)
            End If
            If withPrefix = True Then
                theString = "$" & theString & " "
            End If
            Return theString
        Catch ex As Exception
            AppUtilities.LogException(ex, "22.2", True)
            Return Nothing
        End Try

    End Function

    ''' <summary>
    ''' The prefix defaults to True, so {&amp;H12, &amp;H34} gives "$12 $34 " and False gives
    ''' "1234"; a Nothing array gives "".
    ''' </summary>
    Friend Function FormatHexBytes(ByVal theBytes() As Byte, _
                                   Optional ByVal withPrefix As Boolean = True) As String
        Dim theString As String = ""
        If theBytes Is Nothing Then Return ""
        For Each theByte As Byte In theBytes
            theString += FormatHexByte(theByte, withPrefix)
        Next
        Return theString
    End Function

    Friend Function SplitWord(ByVal theValue As UInt16) As Byte()
        Dim theBytes(1) As Byte
        Try
            ' The / operator divides as Double, so Math.Floor drops the fraction before CByte,
            ' which would round it. &H1234 (4660) gives floor(4660 / 256) = 18 (&H12) and 4660 −
            ' 4608 = 52 (&H34), high byte first.
            theBytes(0) = CByte(Math.Floor(theValue / 256))
            theBytes(1) = CByte(theValue - (theBytes(0) * 256))
        Catch ex As Exception
            AppUtilities.LogException(ex, "22.3", True)
        End Try
        Return theBytes
    End Function 'SplitWord

    Friend Function SplitByte(ByVal theValue As Byte) As Byte()
        Dim theBytes(1) As Byte
        Try
            ' Same split for nibbles: &HAB (171) gives 10 and 11.
            theBytes(0) = CByte(Math.Floor(theValue / 16))
            theBytes(1) = CByte(theValue - (theBytes(0) * 16))
        Catch ex As Exception
            AppUtilities.LogException(ex, "22.4", True)
        End Try
        Return theBytes
    End Function 'SplitByte

    Friend Function CombineBytes(ByVal theByteHi As Byte, _
                                 ByVal theByteLow As Byte) As Integer
        ' &H100 is an Integer literal, so the product is Integer and does not overflow Byte: &H12
        ' and &H34 give 18 × 256 + 52 = 4660.
        Return (theByteHi * &H100) + theByteLow
    End Function

    ''' <summary>
    ''' Converts speed to feet per hour, then divides by 3,600,000 to get feet per millisecond, so
    ''' theInterval is counted in milliseconds. 60 MPH gives 316,800 ft/h, 0.088 ft/ms, and 88 feet
    ''' over 1000 ms; 100 KPH over 1000 ms gives about 91.1 feet.
    ''' </summary>
    Friend Function ConvertDistance(ByVal theSpeed As Single, _
                                    ByVal theMeasurement As UnitSystem, _
                                    ByVal theInterval As Integer) As Single
        Dim Distance As Single
        'Convert Kilometer to Feet by multiplying by 3280.8399
        'Convert Mile to Feet by multiplying by 5280
        Try
            Select Case theMeasurement
                Case UnitSystem.Metric
                    'KPH
                    theSpeed = CSng(theSpeed * 3280.8399)
                Case UnitSystem.Standard
                    'MPH
                    theSpeed = theSpeed * 5280.0F
                Case Else
                    ' Any other system, such as Unknown, throws, so the Catch logs it with a
                    ' message and returns 0.
                    Throw New Exception( _
                     "Get Distance function does not support Measurement Type = " & theMeasurement.ToString)
            End Select
            'Speed is now Feet/hour
            theSpeed /= 1000.0F * 3600.0F
            Distance = theSpeed * theInterval

        Catch ex As Exception
            AppUtilities.LogException(ex, "22.5", True)
            Distance = 0
        End Try
        Return Distance
    End Function

    ''' <summary>
    ''' Torque and horsepower; a failed calculation returns them as 0.
    ''' </summary>
    Friend Structure TorqueResult
        Private _Torque As Double
        Private _HP As Double

        Friend Property Torque() As Double
            Get
                Return Me._Torque
            End Get
            Set(ByVal value As Double)
                Me._Torque = value
            End Set
        End Property

        Friend Property HP() As Double
            Get
                Return Me._HP
            End Get
            Set(ByVal value As Double)
                Me._HP = value
            End Set
        End Property
    End Structure

    Friend Function CalculateTorque(ByVal Distance As Double, _
                                    ByVal Time As Double, _
                                    ByVal Weight As Double, _
                                    ByVal TireWidth As Double, _
                                    ByVal AspectRatio As Double, _
                                    ByVal WheelDiameter As Double, _
                                    ByVal Speed As Double, _
                                    ByVal RPM As Double) As TorqueResult
        Dim Result As TorqueResult
        Try
            ' Assumes a run from rest, with feet and seconds as the 32.2 ft/s² constant implies: d
            ' = ½at² gives a = 2d/t², and weight in pounds over 32.2 gives the mass behind the
            ' driving force.
            Dim Acceleration As Double = Distance * 2 / (Time * Time)
            Dim TireCircumference, TireDiameter As Double
            Dim Force As Double = Weight / 32.2 * Acceleration
            AspectRatio /= 100
            Dim Horsepower As Double
            ' Radius in feet: sidewall height in mm is width × aspect ratio (already divided by
            ' 100), turned into inches by 25.4, plus half the wheel diameter, all over 12. 225, 45
            ' and 17 give (101.25 / 25.4 + 8.5) / 12 ≈ 1.04 ft.
            Dim TireRadius As Double = (TireWidth * AspectRatio / 25.4 + WheelDiameter / 2) / 12
            TireDiameter = TireRadius * 2
            Dim WheelRPM As Double
            Dim WheelTorque As Double = Force * TireRadius
            TireCircumference = TireDiameter * Math.PI
            ' Speed in MPH × 5280 / 60 is feet per minute, and dividing by the circumference gives
            ' wheel RPM; with the 1.04 ft radius, 60 MPH gives 5280 / 6.54 ≈ 807 RPM.
            WheelRPM = Speed * 5280 / 60 / TireCircumference
            ' 5252 relates lb-ft torque and RPM to horsepower; the same constant then turns this
            ' wheel horsepower into torque at the engine RPM passed in.
            Horsepower = WheelTorque * WheelRPM / 5252
            Result.HP = Horsepower
            Result.Torque = 5252 * Horsepower / RPM
        Catch ex As Exception
            AppUtilities.LogException(ex, "22.6", True)
        End Try
        Return Result
    End Function

End Module
