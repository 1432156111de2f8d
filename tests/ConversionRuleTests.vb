''' <summary>
''' The branches of the conversions that the unit classes rest on.
''' </summary>
Public Class ConversionRuleTests

    <Fact()> Public Sub EnergyThermAndHpHrPairsUndoEachOther()
        Dim e As New clsEnergyUnits(eEnergyUnits.eBtu, 0)
        e(eEnergyUnits.eTherm) = 1
        Assert.Equal(100000, e.Value, 9)
        Assert.Equal(1, e(eEnergyUnits.eTherm), 12)

        Dim w As New clsEnergyUnits(eEnergyUnits.eWHr, 0)
        w(eEnergyUnits.eHpHr) = 1
        Assert.Equal(745.7, w.Value, 9)
        Assert.Equal(1, w(eEnergyUnits.eHpHr), 12)
    End Sub

    ''' <summary>
    ''' 2 psi is stored as 13790 Pa, so 6895 Pa per psi is used; reading 2 back checks that the
    ''' reverse divides by the same figure.
    ''' </summary>
    <Fact()> Public Sub PressurePsiToPaUndoesItsReverse()
        Dim p As New clsPressureUnits(ePressureUnits.ePa, 0)
        p(ePressureUnits.ePSI) = 2
        Assert.Equal(13790, p.Value, 9)
        Assert.Equal(2, p(ePressureUnits.ePSI), 12)
        ' The default inWG base: 1 inWG is 249 Pa.
        UnitClassTests.AssertShown(New clsPressureUnits(ePressureUnits.eInWG, 1), "249.00", "Pa", ".04", "psi")
    End Sub

    ''' <summary>
    ''' One gallon written into a cm³ base gives 3785.411784, and reading gallons back must return 1
    ''' to twelve places.
    ''' </summary>
    <Fact()> Public Sub VolumeGallonToCubicCentimetresUndoesItsReverse()
        Dim v As New clsVolumeUnits(eVolumeUnits.eCm3, 0)
        v(eVolumeUnits.eGal) = 1
        Assert.Equal(3785.411784, v.Value, 9)
        Assert.Equal(1, v(eVolumeUnits.eGal), 12)
    End Sub

    <Fact()> Public Sub VolumeGallonsAndLitresCrossToEveryMetricUnit()
        ' A gallon is 231 in³, which is 3.785411784 litres.
        Assert.Equal(3.785411784, clsVolumeUnits.Convert(1, eVolumeUnits.eGal, eVolumeUnits.eL), 12)
        ' From the gallon, the metric units differ only by powers of ten: 0.003785411784 m³ and
        ' 3785411.784 mm³, and each reverse path is checked as the exact reciprocal.
        Assert.Equal(0.003785411784, clsVolumeUnits.Convert(1, eVolumeUnits.eGal, eVolumeUnits.eM3), 15)
        Assert.Equal(3785411.784, clsVolumeUnits.Convert(1, eVolumeUnits.eGal, eVolumeUnits.eMm3), 6)
        Assert.Equal(1, clsVolumeUnits.Convert(3785411.784, eVolumeUnits.eMm3, eVolumeUnits.eGal), 12)
        Assert.Equal(1 / 0.003785411784, clsVolumeUnits.Convert(1, eVolumeUnits.eM3, eVolumeUnits.eGal), 9)
        Assert.Equal(1 / 3.785411784, clsVolumeUnits.Convert(1, eVolumeUnits.eL, eVolumeUnits.eGal), 12)
        ' One m³ is 1000 L, and 1 in³ is 0.016387064 L, which is 3.785411784 / 231.
        Assert.Equal(1000, clsVolumeUnits.Convert(1, eVolumeUnits.eM3, eVolumeUnits.eL), 9)
        Assert.Equal(0.001, clsVolumeUnits.Convert(1, eVolumeUnits.eL, eVolumeUnits.eM3), 15)
        Assert.Equal(0.016387064, clsVolumeUnits.Convert(1, eVolumeUnits.eIn3, eVolumeUnits.eL), 15)
        Assert.Equal(1 / 0.016387064, clsVolumeUnits.Convert(1, eVolumeUnits.eL, eVolumeUnits.eIn3), 9)
    End Sub

    ''' <summary>
    ''' An air-change value is passed through unchanged: 5 AC reads as 5 in cfm, 10 cfm reads as 10
    ''' in AC, and both systems show the same number under the AC/hr label.
    ''' </summary>
    <Fact()> Public Sub AirChangesAreNeverConvertedAndKeepTheirOwnLabel()
        Dim v As New clsVolumePerTimeUnits(eVolPerTimeUnits.eAC, 5)
        Assert.Equal(5, v(eVolPerTimeUnits.eCFM))
        UnitClassTests.AssertShown(v, "5.00", "AC/hr", "5.00", "AC/hr")
        Assert.Equal(10, New clsVolumePerTimeUnits(eVolPerTimeUnits.eCFM, 10).Value(eVolPerTimeUnits.eAC))

        ' Leaving eAC resets the output units and keeps the number as it stands.
        v.Units = eVolPerTimeUnits.eGPM
        ' After the switch to GPM the output units fall back to l/s and cfm, and the stored 5 is
        ' now read as 5 gpm, so it gives 5 × 0.0631 l/s.
        Assert.Equal(eVolPerTimeUnits.eLPS, v.MetricOutUnits)
        Assert.Equal(eVolPerTimeUnits.eCFM, v.EnglishOutUnits)
        Assert.Equal(5 * 0.0631, v(eVolPerTimeUnits.eLPS), 12)
    End Sub

    <Fact()> Public Sub TemperatureRangesScaleAndTemperaturesOffset()
        ' A range of 10 °C scales to 18 °F with no offset, while a temperature of 10 °C also adds
        ' 32 to reach 50 °F.
        Assert.Equal(18, New clsTempRangeUnits(eTempUnits.eoC, 10).Value(eTempRangeUnits.eoF), 9)
        Assert.Equal(50, New clsTempUnits(eTempUnits.eoC, 10).Value(eTempUnits.eoF), 9)
        Dim k As New clsTempUnits(eTempUnits.eoK, 300)
        ' The expected values pin the offsets: 300 K reads as 80.33 °F and 26.85 °C, and 32 °F
        ' reads as 273.15 K.
        Assert.Equal(80.33, k(eTempUnits.eoF), 9)
        Assert.Equal(26.85, k(eTempUnits.eoC), 9)
        k.MetricOutUnits = eTempUnits.eoK
        UnitClassTests.AssertShown(k, "300.00", "°K", "80.33", "°F")
        Assert.Equal(273.15, New clsTempUnits(eTempUnits.eoF, 32).Value(eTempUnits.eoK), 9)
    End Sub

    <Fact()> Public Sub LinearCrossesSystemsOnlyWhenTheyDiffer()
        ' Between systems the factors are 1609.344 m per mile and 3.28083 ft per metre, so 1 m
        ' reads as 12 × 3.28083 in. Within one system only the ratio applies: 36 in is 3 ft, and
        ' 1000 mm is 100 cm.
        Assert.Equal(1609.344, New clsLinearUnits(eLinUnits.eMile, 1).Value(eLinUnits.eM), 9)
        Assert.Equal(12 * 3.28083, New clsLinearUnits(eLinUnits.eM, 1).Value(eLinUnits.eIn), 9)
        Assert.Equal(3, New clsLinearUnits(eLinUnits.eIn, 36).Value(eLinUnits.eFt), 12)
        Assert.Equal(100, New clsLinearUnits(eLinUnits.eMm, 1000).Value(eLinUnits.eCm), 12)
    End Sub

    <Fact()> Public Sub EfficiencyEerAndKwPerTonAreReciprocal()
        ' EER 12 equals 1 kW/ton in both directions, because kW/ton is 12 divided by EER. COP is
        ' EER divided by 3.412, so either starting unit gives 12 / 3.412.
        Dim e As New clsEfficiencyUnits(eEfficiencyUnits.eERR, 12)
        Assert.Equal(1, e(eEfficiencyUnits.eKwperTon), 12)
        Assert.Equal(12 / 3.412, e(eEfficiencyUnits.eCOP), 12)
        Dim k As New clsEfficiencyUnits(eEfficiencyUnits.eKwperTon, 1)
        Assert.Equal(12, k(eEfficiencyUnits.eERR), 12)
        Assert.Equal(12 / 3.412, k(eEfficiencyUnits.eCOP), 12)
    End Sub

    <Fact()> Public Sub PowerWritesInAnyUnitAndStoresTheBase()
        Dim p As New clsPowerUnits(ePowerUnits.eBtuPerHr, 0)
        ' Writing 1 ton stores 12000 BtuH, which reads as 3.5172 kW. Then 1 hp reads as 745.7 W,
        ' and feeding its BtuH figure into a new instance must return 1 hp.
        p.Value(ePowerUnits.eTon) = 1
        Assert.Equal(12000, p.Value(ePowerUnits.eBtuPerHr), 9)
        Assert.Equal(3.5172, p.Value(ePowerUnits.eKw), 9)
        Dim h As New clsPowerUnits(ePowerUnits.eHP, 1)
        Assert.Equal(745.7, h.Value(ePowerUnits.eW), 9)
        Assert.Equal(1, New clsPowerUnits(ePowerUnits.eBtuPerHr, h.Value(ePowerUnits.eBtuPerHr)).Value(ePowerUnits.eHP), 9)
    End Sub

    <Fact()> Public Sub EnergyPerAreaReachesTonsFromEveryUnit()
        ' Both metric-side units reach 1 ton/ft², from 37860 W/m² and from 3517.2 W/ft², and from
        ' the ton side 1 ton/ft² is 12000 BtuH/ft².
        Assert.Equal(1, New clsEnergyPerAreaUnits(eEnergyPerAreaUnits.eWPM2, 37860).Value(eEnergyPerAreaUnits.eTonPFT2), 9)
        Assert.Equal(1, New clsEnergyPerAreaUnits(eEnergyPerAreaUnits.eWPFt2, 3517.2).Value(eEnergyPerAreaUnits.eTonPFT2), 9)
        Dim t As New clsEnergyPerAreaUnits(eEnergyPerAreaUnits.eTonPFT2, 1)
        Assert.Equal(12000, t(eEnergyPerAreaUnits.eBTUHPFt2), 9)
        ' With tons as the English output unit, the text is 1.00 and the label comes back empty.
        t.EnglishOutUnits = eEnergyPerAreaUnits.eTonPFT2
        UnitClassTests.AssertShown(t, "37860.00", "W/m²", "1.00", "")
        ' 1 W/ft² is 10.76 W/m², and 1 BtuH/ft² is 0.2931 W/ft².
        Assert.Equal(1 / 0.092903, New clsEnergyPerAreaUnits(eEnergyPerAreaUnits.eWPFt2, 1).Value(eEnergyPerAreaUnits.eWPM2), 9)
        ' With W/ft² as the English output, the text shows 3517.20 under its label, and the metric
        ' side stays at 37860.00 W/m².
        t.EnglishOutUnits = eEnergyPerAreaUnits.eWPFt2
        UnitClassTests.AssertShown(t, "37860.00", "W/m²", "3517.20", "W/ft²")
    End Sub

    <Fact()> Public Sub CastUnitsConvertBackThroughTheSharedEnums()
        ' These are the reverse of the figures in UnitClassTests: 23.26 kJ/kg is 10 Btu/lb, 9.76
        ' kg/m² is 2 lb/ft², 8 kg/m³ is 0.5 lb/ft³, 2.839 is 0.5 in U, and 10.15998 l/s-m2 is 2
        ' cfm/ft².
        Assert.Equal(10, New clsEnthalpyUnits(eEnthaplyUnits.ekJperKg, 23.26).Value(eEnthaplyUnits.eBtuPerLb), 9)
        Assert.Equal(2, New clsUnitMassUnits(eUnitMassUnits.eKgPerM2, 9.76).Value(eUnitMassUnits.eLbPerFt2), 9)
        Assert.Equal(0.5, New clsRhoUnits(eRhoUnits.eKgPerM3, 8).Value(eRhoUnits.eLbPerFt3), 12)
        Assert.Equal(0.5, New clsUUnits(eUUnits.eWPerHrM2oK, 2.839).Value(eUUnits.eBtuPerHrFt2oF), 9)
        Assert.Equal(2, New clsVolumePerTimePerAreaUnits(eVolPerTimePerAreaUnits.eLPSPerM2, 10.15998).Value(eVolPerTimePerAreaUnits.eCFMPerft2), 9)
    End Sub

    <Fact()> Public Sub PressureWithAnUnlabelledOutputUnitShowsNothing()
        Dim p As New clsPressureUnits(ePressureUnits.ekPa, 2)
        ' With psi as the metric output and Pa as the English output, both OutString calls return
        ' empty text and an empty label.
        p.MetricOutUnits = ePressureUnits.ePSI
        p.EnglishOutUnits = ePressureUnits.ePa
        UnitClassTests.AssertShown(p, "", "", "", "")
    End Sub

End Class
