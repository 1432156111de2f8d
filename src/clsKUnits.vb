''' <summary>
''' K Unit Conversion Class (W/hr-m2-°K to/from BTuH/ft2-°F)
''' </summary>
Public Class clsKUnits
    Inherits clsUnits
    Private eUnits As eKUnits
    ''' <summary>
    ''' Holds the unit dValue is stored in; every conversion goes to or from it.
    ''' </summary>
    Private eBaseUnits As eKUnits
    ''' <summary>
    ''' The metric out unit; it is paired with eEnglishOutUnits and chosen by DisplayUnitsMetric or
    ''' by bDisplayMetric.
    ''' </summary>
    Private eMetricOutUnits As eKUnits
    Private eEnglishOutUnits As eKUnits

    Public Sub New()
        Init(eKUnits.eBtuPerHroFt, 0.0)
    End Sub

    Public Sub New(ByVal Units As eKUnits, ByVal dVal As Double)
        Init(Units, dVal)
    End Sub

    ''' <summary>
    ''' dVal is stored through Value without conversion, with Units recording its unit. Each call
    ''' restores the default out units and ".00" formats.
    ''' </summary>
    Public Sub Init(ByVal Units As eKUnits, ByVal dVal As Double)
        Value = dVal
        eBaseUnits = Units
        eMetricOutUnits = eKUnits.eWPerHroKM
        EnglishOutUnits = eKUnits.eBtuPerHroFt
        strMetricOutFormat = ".00"
        strEnglishOutFormat = ".00"
    End Sub

    ''' <summary>
    ''' Converts between any requested unit and the base unit on both get and set. With base
    ''' eBtuPerHroFt, reading Value(eWPerHroKM) of 10 gives 1.442.
    ''' </summary>
    Public Overloads Property Value(ByVal eConvUnits As eKUnits) As Double
        Get
            ' Matching units return dValue directly; this saves a call without changing the
            ' result, since Convert passes same-unit pairs through.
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
    ''' XmlSerializer skips this computed property. Getter and setter agree on one out unit, picked
    ''' by DisplayUnitsMetric, so a value written here reads back the same.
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
    ''' Writing Units reinterprets dValue in the new unit without converting it.
    ''' </summary>
    <Xml.Serialization.XmlIgnore()> _
    Public Property Units() As eKUnits
        Get
            Return eBaseUnits
        End Get
        Set(ByVal eValue As eKUnits)
            eBaseUnits = eValue
        End Set
    End Property
    <Xml.Serialization.XmlIgnore()> _
    Public Property MetricOutUnits() As eKUnits
        Get
            Return eMetricOutUnits
        End Get
        Set(ByVal eValue As eKUnits)
            eMetricOutUnits = eValue
        End Set
    End Property
    <Xml.Serialization.XmlIgnore()> _
    Public Property EnglishOutUnits() As eKUnits
        Get
            Return eEnglishOutUnits
        End Get
        Set(ByVal eValue As eKUnits)
            eEnglishOutUnits = eValue
        End Set
    End Property
    ''' <summary>
    ''' The number is formatted with two decimals from the chosen out unit. strUnits receives
    ''' DisplayUnits for the same flag, so the number and the label use the same system.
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

    ''' <summary>
    ''' The text is fixed per system and ignores any changed out unit.
    ''' </summary>
    Public Overrides Function DisplayUnits(ByVal bDisplayMetric As Boolean) As String
        If bDisplayMetric Then
            Return "W/hr-m°K"
        Else
            Return "BtuH/ft°F"
        End If
    End Function

    ''' <summary>
    ''' The two factors are reciprocals: 10 BtuH/ft°F becomes 1.442 W/hr-m°K, and 1.442 returns to
    ''' 10. Same-unit and unlisted pairs leave dVal unchanged.
    ''' </summary>
    Public Shared Function Convert(ByVal dVal As Double, ByVal eInUnits As eKUnits, ByVal eOutUnits As eKUnits) As Double
        Select Case eInUnits
            Case eKUnits.eWPerHroKM
                Select Case eOutUnits
                    Case eKUnits.eBtuPerHroFt
                        dVal *= 6.934812760055479
                End Select
            Case eKUnits.eBtuPerHroFt
                Select Case eOutUnits
                    Case eKUnits.eWPerHroKM
                        dVal *= 0.1442
                End Select
        End Select
        Return dVal
    End Function
    ''' <summary>
    ''' The base state is copied first, then the unit fields. Because the method Shadows rather than
    ''' overrides, which version runs depends on the reference's declared type.
    ''' </summary>
    Public Shadows Sub CopyTo(ByRef cUnit As clsKUnits)
        MyBase.CopyTo(cUnit)
        cUnit.eBaseUnits = eBaseUnits
        cUnit.eMetricOutUnits = eMetricOutUnits
        cUnit.eEnglishOutUnits = eEnglishOutUnits
    End Sub
End Class
