''' <summary>
''' Unit conversions of the metric readings.
''' </summary>
Public Class UnitConverterTests

    ''' <summary>
    ''' Each kind goes in as a Byte and is cast back to MeasureKind, so one converted value per row
    ''' is checked against the Standard system.
    ''' </summary>
    <Theory>
    <InlineData(UnitConverter.MeasureKind.Pressure_kPa_PSI, 100.0, 14.504)>
    <InlineData(UnitConverter.MeasureKind.Pressure_kPa_inHg, 100.0, 29.53)>
    <InlineData(UnitConverter.MeasureKind.Pressure_Pa_inH2O, 249.089, 1.0)>
    <InlineData(UnitConverter.MeasureKind.Speed, 100.0, 62.137)>
    <InlineData(UnitConverter.MeasureKind.Temp, 20.0, 68.0)>
    <InlineData(UnitConverter.MeasureKind.FlowMass, 10.0, 1.323)>
    <InlineData(UnitConverter.MeasureKind.Percentage, 50.0, 50.0)>
    Public Sub StandardUnitsConvertMetricReadings(ByVal kind As Byte, ByVal metric As Single, ByVal standard As Double)
        ' Standard results must match to two decimals; for example 20 °C becomes 20 × 9/5 + 32 =
        ' 68 °F.
        Assert.Equal(standard, CDbl(UnitConverter.ConvertValue(UnitConverter.UnitSystem.Standard, metric, CType(kind, UnitConverter.MeasureKind))), 2)
        ' Under Metric the reading is expected back unchanged, to three decimals.
        Assert.Equal(CDbl(metric), CDbl(UnitConverter.ConvertValue(UnitConverter.UnitSystem.Metric, metric, CType(kind, UnitConverter.MeasureKind))), 3)
    End Sub

    <Fact>
    Public Sub DistanceIsFeetCoveredInTheInterval()
        ' 100 km/h for one second is 91.13 ft; 60 mph for one second is 88 ft.
        Assert.Equal(91.13, CDbl(UnitConverter.ConvertDistance(100, UnitConverter.UnitSystem.Metric, 1000)), 2)
        ' With the interval in milliseconds, 60 mph is 88 ft/s, so 1000 ms gives 88 ft.
        Assert.Equal(88.0, CDbl(UnitConverter.ConvertDistance(60, UnitConverter.UnitSystem.Standard, 1000)), 2)
    End Sub

End Class
