''' <summary>
''' Cp Unit Conversion Class (kJ/kg-°K to/from Btu/lb-°F)
''' </summary>
Public Class clsCPUnits
    Inherits clsUnits
    ''' <summary>
    ''' The unit dValue is stored in; conversions in Value, ValueDisplayUnits and OutString all
    ''' start or end here.
    ''' </summary>
    Private eBaseUnits As eCPUnits
    ''' <summary>
    ''' Used when output is metric; eEnglishOutUnits is used otherwise, selected either by
    ''' DisplayUnitsMetric or by the bDisplayMetric argument.
    ''' </summary>
    Private eMetricOutUnits As eCPUnits
    Private eEnglishOutUnits As eCPUnits

    Public Sub New()
        Init(eCPUnits.eBtuPerLboF, 0.0)
    End Sub

    Public Sub New(ByVal Units As eCPUnits, ByVal dVal As Double)
        Init(Units, dVal)
    End Sub

    ''' <summary>
    ''' dVal goes to Value unconverted and is taken to be in Units. Out units and ".00" formats go
    ''' back to their defaults on each call, which overwrites any earlier custom choice.
    ''' </summary>
    Public Sub Init(ByVal Units As eCPUnits, ByVal dVal As Double)
        Value = dVal
        eBaseUnits = Units
        eMetricOutUnits = eCPUnits.ekJWPerKgPeroK
        EnglishOutUnits = eCPUnits.eBtuPerLboF
        strMetricOutFormat = ".00"
        strEnglishOutFormat = ".00"
    End Sub

    ''' <summary>
    ''' A get or set in any eCPUnits member converts through the base unit. With base eBtuPerLboF,
    ''' setting Value(ekJWPerKgPeroK) = 4.184 stores 1.0.
    ''' </summary>
    Public Overloads Property Value(ByVal eConvUnits As eCPUnits) As Double
        Get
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
    ''' This property is derived from dValue, so XmlSerializer skips it. Both directions use the
    ''' same out unit, which DisplayUnitsMetric selects.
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
    ''' Changing this does not convert the number, so a value of 1 in Btu/lb°F is then read as 1
    ''' kJ/kg°K.
    ''' </summary>
    <Xml.Serialization.XmlIgnore()> _
    Public Property Units() As eCPUnits
        Get
            Return eBaseUnits
        End Get
        Set(ByVal eValue As eCPUnits)
            eBaseUnits = eValue
        End Set
    End Property
    <Xml.Serialization.XmlIgnore()> _
    Public Property MetricOutUnits() As eCPUnits
        Get
            Return eMetricOutUnits
        End Get
        Set(ByVal eValue As eCPUnits)
            eMetricOutUnits = eValue
        End Set
    End Property
    <Xml.Serialization.XmlIgnore()> _
    Public Property EnglishOutUnits() As eCPUnits
        Get
            Return eEnglishOutUnits
        End Get
        Set(ByVal eValue As eCPUnits)
            eEnglishOutUnits = eValue
        End Set
    End Property
    ''' <summary>
    ''' The number comes from Value in the chosen out unit and is formatted to two decimals; for
    ''' example, 3.456 gives "3.46". The ByRef strUnits receives the matching fixed label.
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
    ''' The label depends only on the flag, not on MetricOutUnits or EnglishOutUnits.
    ''' </summary>
    Public Overrides Function DisplayUnits(ByVal bDisplayMetric As Boolean) As String
        If bDisplayMetric Then
            Return "kJ/kg°K"
        Else
            Return "Btu/lb°F"
        End If
    End Function

    ''' <summary>
    ''' Each direction multiplies by the reciprocal of the other: 2 Btu/lb°F becomes 8.368 kJ/kg°K,
    ''' and 8.368 becomes 2 again. Any pair not listed, including same to same, comes back
    ''' unchanged.
    ''' </summary>
    Public Shared Function Convert(ByVal dVal As Double, ByVal eInUnits As eCPUnits, ByVal eOutUnits As eCPUnits) As Double
        Select Case eInUnits
            Case eCPUnits.ekJWPerKgPeroK
                Select Case eOutUnits
                    Case eCPUnits.eBtuPerLboF
                        dVal *= 0.2390057361376673
                End Select
            Case eCPUnits.eBtuPerLboF
                Select Case eOutUnits
                    Case eCPUnits.ekJWPerKgPeroK
                        dVal *= 4.184
                End Select
        End Select
        Return dVal
    End Function
    ''' <summary>
    ''' The base CopyTo runs first, then the three unit fields are copied. Because this Shadows
    ''' rather than overrides, a clsUnits-typed reference calls only the base version.
    ''' </summary>
    Public Shadows Sub CopyTo(ByRef cUnit As clsCPUnits)
        MyBase.CopyTo(cUnit)
        cUnit.eBaseUnits = eBaseUnits
        cUnit.eMetricOutUnits = eMetricOutUnits
        cUnit.eEnglishOutUnits = eEnglishOutUnits
    End Sub
End Class
