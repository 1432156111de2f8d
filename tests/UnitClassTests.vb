''' <summary>
''' Each unit class holds its quantity in its base units, gives it back in another unit through its
''' indexed Value, and shows it as text in the metric and the English system with its label.
''' </summary>
Public Class UnitClassTests

    ''' <summary>
    ''' Checks both systems in one call: OutString(True, …) gives the metric text and sets the label
    ''' through the ByRef argument, and OutString(False, …) does the same for English. One label
    ''' variable serves both calls, so each label is checked straight after its own call.
    ''' </summary>
    Friend Shared Sub AssertShown(ByVal cUnit As clsUnits, ByVal strMetric As String, ByVal strMetricUnits As String, _
      ByVal strEnglish As String, ByVal strEnglishUnits As String)
        Dim strUnits As String = Nothing
        Assert.Equal(strMetric, cUnit.OutString(True, strUnits))
        Assert.Equal(strMetricUnits, strUnits)
        Assert.Equal(strEnglish, cUnit.OutString(False, strUnits))
        Assert.Equal(strEnglishUnits, strUnits)
    End Sub

    ''' <summary>
    ''' 2 kPa reads as 2000 Pa and as 2 / 0.249 inWG. The psi text ".29" shows that the format drops
    ''' the leading zero.
    ''' </summary>
    <Fact()> Public Sub PressureKeepsKPaAndShowsPaAndPsi()
        Dim p As New clsPressureUnits(ePressureUnits.ekPa, 2)
        Assert.Equal(2000, p(ePressureUnits.ePa), 9)
        Assert.Equal(2 / 0.249, p(ePressureUnits.eInWG), 12)
        AssertShown(p, "2000.00", "Pa", ".29", "psi")
    End Sub

    ''' <summary>
    ''' As a range, 18 °F scales to 9.999 °C with no offset, and the two-decimal text shows 10.00.
    ''' </summary>
    <Fact()> Public Sub TempRangeScalesFahrenheitToCelsius()
        Dim t As New clsTempRangeUnits(eTempUnits.eoF, 18)
        Assert.Equal(9.999, t(eTempRangeUnits.eoC), 9)
        AssertShown(t, "10.00", "°C", "18.00", "°F")
    End Sub

    ''' <summary>
    ''' 212 °F converts to 99.99 °C, and the text keeps that figure as it is.
    ''' </summary>
    <Fact()> Public Sub TempConvertsBoilingPointToCelsius()
        Dim t As New clsTempUnits(eTempUnits.eoF, 212)
        Assert.Equal(99.99, t(eTempUnits.eoC), 9)
        AssertShown(t, "99.99", "°C", "212.00", "°F")
    End Sub

    <Fact()> Public Sub ForceConvertsPoundalsToKgMetres()
        Dim f As New clsForceUnits(eForceUnits.eLbFtPerS2, 10)
        ' The force enum is cast to ePressureUnits to call the indexer. 10 lbft/s² reads as 44.482
        ' kgm/s², and both texts use five decimals.
        Assert.Equal(44.482, f(CType(eForceUnits.eKgMPerS2, ePressureUnits)), 9)
        AssertShown(f, "44.48200", "kgm/s²", "10.00000", "lbft/s²")
    End Sub

    <Fact()> Public Sub UnitMassConvertsPerArea()
        Dim m As New clsUnitMassUnits(eUnitMassUnits.eLbPerFt2, 2)
        ' 2 lb/ft² is 9.76 kg/m², a factor of 4.88, and the English text carries four decimals.
        Assert.Equal(9.76, m(eUnitMassUnits.eKgPerM2), 9)
        AssertShown(m, "9.76", "kg/m²", "2.0000", "lb/ft²")
    End Sub

    <Fact()> Public Sub MassConvertsPoundsToKilograms()
        Dim m As New clsMassUnits(eMassUnits.eLb, 10)
        ' 10 lb reads as 4.535147 kg, shown to four decimals in metric and two in English.
        Assert.Equal(4.535147, m(eMassUnits.eKg), 9)
        AssertShown(m, "4.5351", "kg", "10.00", "lb")
    End Sub

    <Fact()> Public Sub DollarPerVolumeScalesInverselyToTheVolume()
        Dim d As New clsDollarPerVolumeUnits(eVolumeUnits.eFt3, 10)
        ' A price per volume divides by the volume factor: 10 $/ft³ over 0.3048³ m³ per ft³ gives
        ' 353.15 $/m³.
        Assert.Equal(10 / 0.3048 ^ 3, d(eVolumeUnits.eM3), 9)
        AssertShown(d, "353.15", "$/m³", "10.00", "$/ft³")
    End Sub

    <Fact()> Public Sub AreaPerQConvertsSquareFeetPerTon()
        Dim a As New clsAreaPerQUnits(eAreaPerQUnits.eFt2PerTon, 100)
        ' 100 ft²/ton reads as 9.2903 m²/ton, shown as 9.29.
        Assert.Equal(9.2903, a.Value(eAreaPerQUnits.eM2PerTon), 9)
        AssertShown(a, "9.29", "m²/Ton", "100.00", "ft²/Ton")
    End Sub

    <Fact()> Public Sub AreaConvertsSquareFeetToSquareMetres()
        Dim a As New clsAreaUnits(eAreaUnits.eFt2, 10)
        ' 10 ft² is 0.9290304 m², shown as ".93" with no leading zero.
        Assert.Equal(0.9290304, a(eAreaUnits.eM2), 9)
        AssertShown(a, ".93", "m²", "10.00", "ft²")
    End Sub

    <Fact()> Public Sub CpConvertsToKiloJoules()
        Dim c As New clsCPUnits(eCPUnits.eBtuPerLboF, 0.24)
        ' 0.24 Btu/lb°F is 1.00416 kJ/kg°K, a factor of 4.184.
        Assert.Equal(1.00416, c.Value(eCPUnits.ekJWPerKgPeroK), 9)
        AssertShown(c, "1.00", "kJ/kg°K", ".24", "Btu/lb°F")
    End Sub

    <Fact()> Public Sub DecimalShowsTheSameNumberWithoutALabel()
        Dim d As New clsDecimalUnits()
        ' Init sets the plain number, and both systems show it the same way with no label.
        d.Init(2.5)
        Assert.Equal(2.5, d.Value)
        AssertShown(d, "2.50", "", "2.50", "")
    End Sub

    <Fact()> Public Sub EfficiencyConvertsCopToEerAndKwPerTon()
        Dim e As New clsEfficiencyUnits(eEfficiencyUnits.eCOP, 3)
        ' COP 3 times 3.412 gives EER 10.236, and kW/ton is 12 over that EER. The metric label is
        ' empty, while the English side shows BtuH/W once EER is the English output.
        Assert.Equal(10.236, e(eEfficiencyUnits.eERR), 9)
        Assert.Equal(12 / 10.236, e(eEfficiencyUnits.eKwperTon), 9)
        e.EnglishOutUnits = eEfficiencyUnits.eERR
        AssertShown(e, "3.00", "", "10.24", "BtuH/W")
    End Sub

    <Fact()> Public Sub KConvertsToMetric()
        Dim k As New clsKUnits(eKUnits.eBtuPerHroFt, 10)
        ' 10 BtuH/ft°F reads as 1.442 W/hr-m°K, shown as 1.44.
        Assert.Equal(1.442, k.Value(eKUnits.eWPerHroKM), 9)
        AssertShown(k, "1.44", "W/hr-m°K", "10.00", "BtuH/ft°F")
    End Sub

    <Fact()> Public Sub LinearConvertsInchesToCentimetres()
        Dim l As New clsLinearUnits(eLinUnits.eIn, 6)
        ' 6 in reads as 15.24 cm, but the texts use the default output units, metres and feet,
        ' giving .15 m and .50 ft.
        Assert.Equal(15.24, l(eLinUnits.eCm), 9)
        AssertShown(l, ".15", "m", ".50", "ft")
    End Sub

    <Fact()> Public Sub PowerShowsTwelveThousandBtuHInWatts()
        Dim p As New clsPowerUnits(ePowerUnits.eBtuPerHr, 12000)
        ' 12000 BtuH is 1 ton and shows as 3517.20 W.
        Assert.Equal(1, p.Value(ePowerUnits.eTon), 9)
        AssertShown(p, "3517.20", "W", "12000.00", "BtuH")
    End Sub

    <Fact()> Public Sub QAreaConvertsToWattsPerSquareMetre()
        Dim q As New clsQAreaUnits(eQAreaUnits.eBtuPerHrFt2, 10)
        ' 10 BtuH/ft² is 31.55 W/m².
        Assert.Equal(31.55, q.Value(eQAreaUnits.eWPerM2), 9)
        AssertShown(q, "31.55", "W/m²", "10.00", "BtuH/ft²")
    End Sub

    <Fact()> Public Sub QEdgeConvertsToWattsPerMetre()
        Dim q As New clsQEdgeUnits(eQEdgeUnits.eBtuPerHrFt, 100)
        ' 100 BtuH per linear foot is 96.15 W/m.
        Assert.Equal(96.15, q.Value(eQEdgeUnits.eWPerHrM), 9)
        AssertShown(q, "96.15", "W/m", "100.00", "BtuH/lf")
    End Sub

    <Fact()> Public Sub RhoConvertsToKilogramsPerCubicMetre()
        Dim r As New clsRhoUnits(eRhoUnits.eLbPerFt3, 0.5)
        ' 0.5 lb/ft³ is 8 kg/m³, and the English text carries four decimals, ".5000".
        Assert.Equal(8, r.Value(eRhoUnits.eKgPerM3), 9)
        AssertShown(r, "8.00", "kg/m³", ".5000", "lb/ft³")
    End Sub

    <Fact()> Public Sub VolumePerTimeConvertsCfmThroughLitresPerSecond()
        Dim v As New clsVolumePerTimeUnits(eVolPerTimeUnits.eCFM, 10)
        ' 10 cfm is 4.719 l/s, and gpm is reached from l/s by dividing by 0.0631.
        Assert.Equal(4.719, v(eVolPerTimeUnits.eLPS), 9)
        Assert.Equal(4.719 / 0.0631, v(eVolPerTimeUnits.eGPM), 9)
        AssertShown(v, "4.72", "l/s", "10.00", "cfm")
    End Sub

    <Fact()> Public Sub VolumeConvertsCubicFeet()
        Dim v As New clsVolumeUnits(eVolumeUnits.eFt3, 100)
        ' 100 ft³ is 172800 in³ at 1728 per ft³, and gallons follow at 231 in³ each. The metric
        ' text shows 2.83 m³.
        Assert.Equal(172800, v(eVolumeUnits.eIn3), 6)
        Assert.Equal(172800 / 231, v(eVolumeUnits.eGal), 9)
        AssertShown(v, "2.83", "m³", "100.00", "ft³")
        ' A therm is taken as 100,000 ft³, and a litre is a thousandth of a cubic metre.
        v(eVolumeUnits.eTherm) = 0.5
        ' Half a therm is stored as 50000 ft³ in the base.
        Assert.Equal(50000, v.Value, 9)
        v.MetricOutUnits = eVolumeUnits.eL
        v.EnglishOutUnits = eVolumeUnits.eTherm
        AssertShown(v, "1415842.33", "L", ".50", "therm")
    End Sub

    <Fact()> Public Sub VolumePerTimePerAreaConvertsToLitresPerSecondPerSquareMetre()
        Dim v As New clsVolumePerTimePerAreaUnits(eVolPerTimePerAreaUnits.eCFMPerft2, 2)
        ' 2 cfm/ft² is 10.15998 l/s-m2, shown as 10.16.
        Assert.Equal(10.15998, v(eVolPerTimePerAreaUnits.eLPSPerM2), 9)
        AssertShown(v, "10.16", "l/s-m2", "2.00", "cfm/ft2")
    End Sub

    <Fact()> Public Sub EnergyConvertsBtuToWattHours()
        Dim e As New clsEnergyUnits(eEnergyUnits.eBtu, 1000)
        ' 1000 Btu reads as 293.07 Wh, and the metric label given is W.
        Assert.Equal(293.07, e(eEnergyUnits.eWHr), 9)
        AssertShown(e, "293.07", "W", "1000.00", "Btu")
    End Sub

    <Fact()> Public Sub EnergyPerAreaConvertsToTonsAndWatts()
        Dim e As New clsEnergyPerAreaUnits(eEnergyPerAreaUnits.eBTUHPFt2, 24000)
        ' 24000 BtuH/ft² is 2 tons/ft², and the metric text is 75720.00 W/m², twice the 37860 per
        ' ton.
        Assert.Equal(2, e(eEnergyPerAreaUnits.eTonPFT2), 9)
        AssertShown(e, "75720.00", "W/m²", "24000.00", "BtuH/ft²")
    End Sub

    <Fact()> Public Sub EnthalpyConvertsToKiloJoulesPerKilogram()
        Dim h As New clsEnthalpyUnits(eEnthaplyUnits.eBtuPerLb, 10)
        ' 10 Btu/lb is 23.26 kJ/kg, shown under the J/G label.
        Assert.Equal(23.26, h(eEnthaplyUnits.ekJperKg), 9)
        AssertShown(h, "23.26", "J/G", "10.00", "Btu/Lb")
    End Sub

    <Fact()> Public Sub RShowsR19InMetric()
        Dim r As New clsRUnits(eRUnits.eoFFt2HrPerBtu, 19)
        ' R-19 is divided by 5.678 to give 3.35 in metric.
        Assert.Equal(19 / 5.678, r(eRUnits.eoKM2HrPerW), 9)
        AssertShown(r, "3.35", "°m²K/w", "19.00", "hft²°F/Btu")
    End Sub

    <Fact()> Public Sub UConvertsToMetric()
        Dim u As New clsUUnits(eUUnits.eBtuPerHrFt2oF, 0.5)
        ' A U of 0.5 is multiplied by 5.678 to give 2.839, shown as 2.84.
        Assert.Equal(2.839, u(eUUnits.eWPerHrM2oK), 9)
        AssertShown(u, "2.84", "W/hr-m²K", ".50", "BtuH/ft²°F")
    End Sub

End Class
