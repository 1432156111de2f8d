''' <summary>
''' AreaPerQ Unit Conversion Class (m2/Ton to/from ft2/Ton)
''' </summary>
Public Class clsAreaPerQUnits
    Inherits clsUnits
    ''' <summary>
    ''' eBaseUnits names the unit dValue is held in, and every read or write of the number converts
    ''' to or from it.
    ''' </summary>
    Private eBaseUnits As eAreaPerQUnits
    ''' <summary>
    ''' These two out units are chosen between by the DisplayUnitsMetric flag in ValueDisplayUnits
    ''' and by bDisplayMetric in OutString.
    ''' </summary>
    Private eMetricOutUnits As eAreaPerQUnits
    Private eEnglishOutUnits As eAreaPerQUnits

    Public Sub New()
        Init(eAreaPerQUnits.eFt2PerTon, 0.0)
    End Sub

    Public Sub New(ByVal Units As eAreaPerQUnits, ByVal dVal As Double)
        Init(Units, dVal)
    End Sub

    ''' <summary>
    ''' dVal is passed to Value without conversion, and Units then records which unit it is in. The
    ''' out units and the two-decimal formats are reset on every call, so calling Init again also
    ''' discards any custom MetricOutUnits or EnglishOutUnits.
    ''' </summary>
    Public Sub Init(ByVal Units As eAreaPerQUnits, ByVal dVal As Double)
        Value = dVal
        eBaseUnits = Units
        eMetricOutUnits = eAreaPerQUnits.eM2PerTon
        EnglishOutUnits = eAreaPerQUnits.eFt2PerTon
        strMetricOutFormat = ".00"
        strEnglishOutFormat = ".00"
    End Sub

    ''' <summary>
    ''' Reads and writes the stored number in any unit, converting through the base unit. For
    ''' example, with base eFt2PerTon, setting Value(eM2PerTon) = 10 stores about 107.64.
    ''' </summary>
    Public Overloads Property Value(ByVal eConvUnits As eAreaPerQUnits) As Double
        Get
            ' The shortcut skips Convert when the units already match. Convert would return the
            ' same number, because it leaves same-unit pairs unchanged.
            If eConvUnits <> Units Then
                Return Convert(dValue, eBaseUnits, eConvUnits)
            Else
                Return dValue
            End If
        End Get
        Set(ByVal Val As Double)
            dValue = Convert(Val, eConvUnits, eBaseUnits)
        End Set
    End Property
    ''' <summary>
    ''' XmlSerializer skips this derived property. The getter picks the metric or English out unit
    ''' from DisplayUnitsMetric, and the setter converts input from that same unit back to the base
    ''' unit.
    ''' </summary>
    <Xml.Serialization.XmlIgnore()> _
    Public Overrides Property ValueDisplayUnits() As Double
        Get
            If DisplayUnitsMetric = True Then
                Return Convert(dValue, eBaseUnits, eMetricOutUnits)
            Else
                Return Convert(dValue, eBaseUnits, eEnglishOutUnits)
            End If
        End Get
        Set(ByVal Val As Double)
            If DisplayUnitsMetric = True Then
                dValue = Convert(Val, eMetricOutUnits, eBaseUnits)
            Else
                dValue = Convert(Val, eEnglishOutUnits, eBaseUnits)
            End If
        End Set
    End Property
    ''' <summary>
    ''' Setting Units only relabels dValue and does not convert it.
    ''' </summary>
    <Xml.Serialization.XmlIgnore()> _
    Public Property Units() As eAreaPerQUnits
        Get
            Return eBaseUnits
        End Get
        Set(ByVal eValue As eAreaPerQUnits)
            eBaseUnits = eValue
        End Set
    End Property
    <Xml.Serialization.XmlIgnore()> _
    Public Property MetricOutUnits() As eAreaPerQUnits
        Get
            Return eMetricOutUnits
        End Get
        Set(ByVal eValue As eAreaPerQUnits)
            eMetricOutUnits = eValue
        End Set
    End Property
    <Xml.Serialization.XmlIgnore()> _
    Public Property EnglishOutUnits() As eAreaPerQUnits
        Get
            Return eEnglishOutUnits
        End Get
        Set(ByVal eValue As eAreaPerQUnits)
            eEnglishOutUnits = eValue
        End Set
    End Property
    ''' <summary>
    ''' Format with ".00" gives two decimals and no leading zero below 1, so 0.5 prints as ".50".
    ''' strUnits gets the fixed label, which does not follow a changed out unit.
    ''' </summary>
    Public Overrides Function OutString(ByVal bDisplayMetric As Boolean, ByRef strUnits As String) As String
        Dim strTemp As String
        If bDisplayMetric = True Then
            strTemp = Format(Value(eMetricOutUnits), strMetricOutFormat)
        Else
            strTemp = Format(Value(EnglishOutUnits), strEnglishOutFormat)
        End If
        strUnits = DisplayUnits(bDisplayMetric)
        Return strTemp
    End Function

    Public Overrides Function DisplayUnits() As String
        Return DisplayUnits(DisplayUnitsMetric)
    End Function

    Public Overrides Function DisplayUnits(ByVal bDisplayMetric As Boolean) As String
        If bDisplayMetric Then
            Return "m²/Ton"
        Else
            Return "ft²/Ton"
        End If
    End Function

    ''' <summary>
    ''' Only the two cross pairs change the number; same-unit or unlisted pairs return dVal as
    ''' passed. The factors are reciprocals, so 10 m²/Ton becomes about 107.64 ft²/Ton and turns
    ''' back into 10.
    ''' </summary>
    Public Shared Function Convert(ByVal dVal As Double, ByVal eInUnits As eAreaPerQUnits, ByVal eOutUnits As eAreaPerQUnits) As Double
        Select Case eInUnits
            Case eAreaPerQUnits.eM2PerTon
                Select Case eOutUnits
                    Case eAreaPerQUnits.eFt2PerTon
                        dVal *= 10.763915051182416
                End Select
            Case eAreaPerQUnits.eFt2PerTon
                Select Case eOutUnits
                    Case eAreaPerQUnits.eM2PerTon
                        dVal *= 0.092903
                End Select
        End Select
        Return dVal
    End Function

    ''' <summary>
    ''' Because this Shadows the base method, a call through a clsUnits-typed reference reaches only
    ''' the base CopyTo. cUnit must already exist, since its fields are written directly.
    ''' </summary>
    Public Shadows Sub CopyTo(ByRef cUnit As clsAreaPerQUnits)
        MyBase.CopyTo(cUnit)
        cUnit.eBaseUnits = eBaseUnits
        cUnit.eMetricOutUnits = eMetricOutUnits
        cUnit.eEnglishOutUnits = eEnglishOutUnits
    End Sub
End Class
