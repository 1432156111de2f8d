''' <summary>
''' Rho Unit Conversion Class (kg/m3 to/from lb/ft3)
''' </summary>
Public Class clsRhoUnits
    Inherits clsUnits
    ''' <summary>
    ''' The unit dValue is held in; reads and writes convert from or to it.
    ''' </summary>
    Private eBaseUnits As eRhoUnits
    Private eMetricOutUnits As eRhoUnits
    ''' <summary>
    ''' The English out unit is shown with four decimals, unlike the two used for metric.
    ''' </summary>
    Private eEnglishOutUnits As eRhoUnits

    Public Sub New()
        Init(eRhoUnits.eLbPerFt3, 0.0)
    End Sub

    Public Sub New(ByVal Units As eRhoUnits, ByVal dVal As Double)
        Init(Units, dVal)
    End Sub

    ''' <summary>
    ''' dVal is handed to Value unconverted and Units records its unit. The defaults reset on each
    ''' call: metric ".00" and English ".0000", so 0.0624 prints as ".0624" rather than ".06".
    ''' </summary>
    Public Sub Init(ByVal Units As eRhoUnits, ByVal dVal As Double)
        Value = dVal
        eBaseUnits = Units
        eMetricOutUnits = eRhoUnits.eKgPerM3
        eEnglishOutUnits = eRhoUnits.eLbPerFt3
        strMetricOutFormat = ".00"
        strEnglishOutFormat = ".0000"
    End Sub

    ''' <summary>
    ''' Unlike the sibling classes, there is no same-unit shortcut; every get and set goes through
    ''' Convert.
    ''' </summary>
    Public Overloads Property Value(ByVal eConvUnits As eRhoUnits) As Double
        Get
            Return Convert(dValue, eBaseUnits, eConvUnits)
        End Get
        Set(ByVal Val As Double)
            dValue = Convert(Val, eConvUnits, eBaseUnits)
        End Set
    End Property
    ''' <summary>
    ''' XmlSerializer skips this derived property. DisplayUnitsMetric picks one out unit, used by
    ''' both getter and setter.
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
    ''' Assigning Units relabels dValue and does not convert it.
    ''' </summary>
    <Xml.Serialization.XmlIgnore()> _
    Public Property Units() As eRhoUnits
        Get
            Return eBaseUnits
        End Get
        Set(ByVal eValue As eRhoUnits)
            eBaseUnits = eValue
        End Set
    End Property
    <Xml.Serialization.XmlIgnore()> _
    Public Property MetricOutUnits() As eRhoUnits
        Get
            Return eMetricOutUnits
        End Get
        Set(ByVal eValue As eRhoUnits)
            eMetricOutUnits = eValue
        End Set
    End Property
    <Xml.Serialization.XmlIgnore()> _
    Public Property EnglishOutUnits() As eRhoUnits
        Get
            Return eEnglishOutUnits
        End Get
        Set(ByVal eValue As eRhoUnits)
            eEnglishOutUnits = eValue
        End Set
    End Property
    ''' <summary>
    ''' Formats the number from the chosen out unit with that system's format. strUnits receives
    ''' DisplayUnits for the same flag.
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
    ''' A label is returned only while the out unit is still its default. After MetricOutUnits or
    ''' EnglishOutUnits is changed, the label is an empty string.
    ''' </summary>
    Public Overrides Function DisplayUnits(ByVal bDisplayMetric As Boolean) As String
        If bDisplayMetric Then
            If eMetricOutUnits = eRhoUnits.eKgPerM3 Then
                Return "kg/m³"
            End If
        Else
            If eEnglishOutUnits = eRhoUnits.eLbPerFt3 Then
                Return "lb/ft³"
            End If
        End If
        Return ""
    End Function

    ''' <summary>
    ''' Kg to lb divides by 16, and lb to kg multiplies by 16, so 32 becomes 2 and returns to 32.
    ''' Equal or unlisted pairs come back unchanged.
    ''' </summary>
    Public Shared Function Convert(ByVal dVal As Double, ByVal eInUnits As eMassUnits, ByVal eOutUnits As eMassUnits) As Double
        Select Case eInUnits
            Case eMassUnits.eKg
                Select Case eOutUnits
                    Case eMassUnits.eLb
                        dVal /= 16
                End Select
            Case eMassUnits.eLb
                Select Case eOutUnits
                    Case eMassUnits.eKg
                        dVal *= 16
                End Select
        End Select
        Return dVal
    End Function

    ''' <summary>
    ''' The base state is copied first, then the unit fields. Because this Shadows, the call must go
    ''' through a clsRhoUnits-typed reference to copy the units.
    ''' </summary>
    Public Shadows Sub CopyTo(ByRef cUnit As clsRhoUnits)
        MyBase.CopyTo(cUnit)
        cUnit.eBaseUnits = eBaseUnits
        cUnit.eMetricOutUnits = eMetricOutUnits
        cUnit.eEnglishOutUnits = eEnglishOutUnits
    End Sub

End Class
