' clsUnits.DisplayUnitsMetric is Shared, so no test may run beside one that switches it.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' The shared display switch, the checks on typed text, and copying and clearing a value.
''' </summary>
Public Class DisplayAndEntryTests

    ''' <summary>
    ''' Flipping the shared DisplayUnitsMetric changes what every instance shows: 212 °F shows as
    ''' 99.99 °C and 12000 BtuH as 3517.2 W. DisplayOutString returns the text and sets the label
    ''' through its ByRef argument.
    ''' </summary>
    <Fact()> Public Sub OneSwitchShowsEveryValueInTheOtherSystem()
        Dim t As New clsTempUnits(eTempUnits.eoF, 212)
        Dim p As New clsPowerUnits(ePowerUnits.eBtuPerHr, 12000)
        Dim strUnits As String = Nothing
        ' The switch's prior state is saved here and restored in Finally, because every instance
        ' shares the flag and other tests read it.
        Dim bWasMetric As Boolean = clsUnits.DisplayUnitsMetric
        Try
            clsUnits.DisplayUnitsMetric = True
            Assert.Equal(99.99, t.ValueDisplayUnits, 9)
            Assert.Equal("°C", t.DisplayUnits())
            Assert.Equal(3517.2, p.ValueDisplayUnits, 9)
            Assert.Equal("W", p.DisplayUnits())
            Assert.Equal("3517.20", p.DisplayOutString(strUnits))
            Assert.Equal("W", strUnits)
            ' 0 °C typed in the metric display is stored as 32 in the °F base.
            t.ValueDisplayUnits = 0
            Assert.Equal(32, t.Value, 9)

            clsUnits.DisplayUnitsMetric = False
            ' Back in the English display, the stored 32 shows as 32 °F, with two decimals in the
            ' text.
            Assert.Equal(32, t.ValueDisplayUnits, 9)
            Assert.Equal("°F", t.DisplayUnits())
            Assert.Equal("BtuH", p.DisplayUnits())
            Assert.Equal("32.00", t.DisplayOutString(strUnits))
            Assert.Equal("°F", strUnits)
        Finally
            clsUnits.DisplayUnitsMetric = bWasMetric
        End Try
    End Sub

    ''' <summary>
    ''' Text passes only when it parses as a single number, with one point at most and a minus only
    ''' at the front. Once a range is set, 0 to 10 is inclusive at both ends and empty text still
    ''' passes. CheckRange applies the same bounds to a number.
    ''' </summary>
    <Fact()> Public Sub ValidateAcceptsOnlyNumbersInsideTheInclusiveRange()
        Dim l As New clsLinearUnits(eLinUnits.eFt, 0)
        Assert.True(l.Validate("12.5"))
        Assert.True(l.Validate("-3"))
        Assert.False(l.Validate("1.2.3"))
        Assert.False(l.Validate("1-2"))
        Assert.False(l.Validate("12a"))
        l.LowRange = 0
        l.HighRange = 10
        Assert.True(l.Validate("10"))
        Assert.True(l.Validate(""))
        Assert.False(l.Validate("10.5"))
        Assert.False(l.Validate("-1"))
        Assert.True(l.CheckRange(0))
        Assert.True(l.CheckRange(10))
        Assert.False(l.CheckRange(10.01))
        Assert.False(l.CheckRange(-0.01))
    End Sub

    ''' <summary>
    ''' The U range is checked in whichever system is displayed. In English, 1.2 passes and 1.21
    ''' fails; in metric the limit moves to 6.81, in line with 1.2 × 5.678 = 6.8136.
    ''' </summary>
    <Fact()> Public Sub UValidateChecksItsRangeInTheDisplaySystem()
        Dim u As New clsUUnits(eUUnits.eBtuPerHrFt2oF, 0)
        Dim bWasMetric As Boolean = clsUnits.DisplayUnitsMetric
        Try
            clsUnits.DisplayUnitsMetric = True
            Assert.True(u.Validate("6.81"))
            Assert.False(u.Validate("6.82"))
            clsUnits.DisplayUnitsMetric = False
            Assert.True(u.Validate("1.2"))
            Assert.False(u.Validate("1.21"))
            Assert.False(u.Validate("-0.1"))
            Assert.False(u.Validate("1..2"))
        Finally
            clsUnits.DisplayUnitsMetric = bWasMetric
        End Try
    End Sub

    ''' <summary>
    ''' CopyTo carries the units, value, output units, formats, Metric flag, range and both flags
    ''' into a fresh instance. So 2 kPa shows as 2.0 kPa under the ".0" format and as 8.032 inWg
    ''' under ".000", since 2000 / 249 is about 8.032.
    ''' </summary>
    <Fact()> Public Sub CopyToCarriesValueAndSettingsAndClearResetsThem()
        Dim a As New clsPressureUnits(ePressureUnits.ekPa, 2)
        a.MetricOutUnits = ePressureUnits.ekPa
        a.EnglishOutUnits = ePressureUnits.eInWG
        a.MetricFormat = ".0"
        a.EnglishFormat = ".000"
        a.Metric = True
        a.LowRange = 1
        a.HighRange = 5
        a.Edited = True
        a.Dirty = True
        Dim b As New clsPressureUnits()
        a.CopyTo(b)
        Assert.Equal(ePressureUnits.ekPa, b.Units)
        Assert.Equal(2000, b(ePressureUnits.ePa), 9)
        UnitClassTests.AssertShown(b, "2.0", "kPa", "8.032", "inWg")
        Assert.True(b.Metric)
        Assert.Equal(1, b.LowRange)
        Assert.Equal(5, b.HighRange)
        Assert.True(b.Edited)
        Assert.True(b.Dirty)

        ' Clear zeroes the value and drops Edited and Dirty on the copy alone; the source still
        ' holds 2.
        b.Clear()
        Assert.Equal(0, b.Value)
        Assert.False(b.Edited)
        Assert.False(b.Dirty)
        Assert.Equal(2, a.Value)
    End Sub

    <Fact()> Public Sub CopyToInTheOtherFilesCarriesTheUnits()
        ' The energy copy keeps its hp·hr units and therm output unit, and its value still reads
        ' as 745.7 Wh.
        Dim e As New clsEnergyUnits(eEnergyUnits.eHpHr, 1)
        e.EnglishOutUnits = eEnergyUnits.eTherm
        Dim eCopy As New clsEnergyUnits()
        e.CopyTo(eCopy)
        Assert.Equal(eEnergyUnits.eHpHr, eCopy.Units)
        Assert.Equal(eEnergyUnits.eTherm, eCopy.EnglishOutUnits)
        Assert.Equal(745.7, eCopy(eEnergyUnits.eWHr), 9)

        ' A price per volume copies its value and units into a plain volume.
        Dim d As New clsDollarPerVolumeUnits(eVolumeUnits.eGal, 3)
        Dim v As New clsVolumeUnits()
        ' 3 gal copied into a plain volume reads as 693 in³, that is 3 × 231.
        d.CopyTo(v)
        Assert.Equal(eVolumeUnits.eGal, v.Units)
        Assert.Equal(693, v(eVolumeUnits.eIn3), 9)
    End Sub

End Class
