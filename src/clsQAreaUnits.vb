''' <summary>
''' QArea Unit Conversion Class (W/m2 to/from BTuH/ft2)
''' </summary>
Public Class clsQAreaUnits
    Inherits clsUnits
    ''' <summary>
    ''' The unit dValue is held in; reads and writes convert from or to it.
    ''' </summary>
    Private eBaseUnits As eQAreaUnits
    ''' <summary>
    ''' Chosen over eEnglishOutUnits when DisplayUnitsMetric or bDisplayMetric is True.
    ''' </summary>
    Private eMetricOutUnits As eQAreaUnits
    Private eEnglishOutUnits As eQAreaUnits

    Public Sub New()
        Init(eQAreaUnits.eBtuPerHrFt2, 0.0)
    End Sub

    Public Sub New(ByVal Units As eQAreaUnits, ByVal dVal As Double)
        Init(Units, dVal)
    End Sub

    ''' <summary>
    ''' dVal is passed to Value unconverted, with Units naming its unit. Each call puts back the
    ''' default out units and ".00" formats, so custom out units must be set afterwards.
    ''' </summary>
    Public Sub Init(ByVal Units As eQAreaUnits, ByVal dVal As Double)
        Value = dVal
        eBaseUnits = Units
        eMetricOutUnits = eQAreaUnits.eWPerM2
        EnglishOutUnits = eQAreaUnits.eBtuPerHrFt2
        strMetricOutFormat = ".00"
        strEnglishOutFormat = ".00"
    End Sub

    ''' <summary>
    ''' Converts any requested unit to or from the base unit. With base eBtuPerHrFt2, setting
    ''' Value(eWPerM2) = 315.5 stores about 100.
    ''' </summary>
    Public Overloads Property Value(ByVal eConvUnits As eQAreaUnits) As Double
        Get
            ' Equal units return dValue at once; Convert would return the same, since it passes
            ' same-unit pairs through.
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
    ''' XmlSerializer skips this computed property. One out unit, picked by DisplayUnitsMetric,
    ''' serves both get and set, so a round trip keeps the number.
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
    ''' Assigning Units changes only the label on dValue, not its magnitude.
    ''' </summary>
    <Xml.Serialization.XmlIgnore()> _
    Public Property Units() As eQAreaUnits
        Get
            Return eBaseUnits
        End Get
        Set(ByVal eValue As eQAreaUnits)
            eBaseUnits = eValue
        End Set
    End Property
    <Xml.Serialization.XmlIgnore()> _
    Public Property MetricOutUnits() As eQAreaUnits
        Get
            Return eMetricOutUnits
        End Get
        Set(ByVal eValue As eQAreaUnits)
            eMetricOutUnits = eValue
        End Set
    End Property
    <Xml.Serialization.XmlIgnore()> _
    Public Property EnglishOutUnits() As eQAreaUnits
        Get
            Return eEnglishOutUnits
        End Get
        Set(ByVal eValue As eQAreaUnits)
            eEnglishOutUnits = eValue
        End Set
    End Property
    ''' <summary>
    ''' Gives the number in the chosen out unit with two decimals, for example "315.50". The ByRef
    ''' strUnits gets the label for the same flag.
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
    ''' The label is fixed per system and does not reflect a changed out unit.
    ''' </summary>
    Public Overrides Function DisplayUnits(ByVal bDisplayMetric As Boolean) As String
        If bDisplayMetric Then
            Return "W/m²"
        Else
            Return "BtuH/ft²"
        End If
    End Function

    ''' <summary>
    ''' 0.3169572107765452 is the reciprocal of 3.155, so 100 BtuH/ft² becomes 315.5 W/m² and
    ''' converts back to 100. Same-unit or unlisted pairs are returned as passed.
    ''' </summary>
    Public Shared Function Convert(ByVal dVal As Double, ByVal eInUnits As eQAreaUnits, ByVal eOutUnits As eQAreaUnits) As Double
        Select Case eInUnits
            Case eQAreaUnits.eWPerM2
                Select Case eOutUnits
                    Case eQAreaUnits.eBtuPerHrFt2
                        dVal *= 0.3169572107765452
                End Select
            Case eQAreaUnits.eBtuPerHrFt2
                Select Case eOutUnits
                    Case eQAreaUnits.eWPerM2
                        dVal *= 3.155
                End Select
        End Select
        Return dVal
    End Function

    ''' <summary>
    ''' Runs the base CopyTo and then copies the three unit fields into the existing cUnit. Being a
    ''' Shadows method, it is reached only through a clsQAreaUnits-typed reference.
    ''' </summary>
    Public Shadows Sub CopyTo(ByRef cUnit As clsQAreaUnits)
        MyBase.CopyTo(cUnit)
        cUnit.eBaseUnits = eBaseUnits
        cUnit.eMetricOutUnits = eMetricOutUnits
        cUnit.eEnglishOutUnits = eEnglishOutUnits
    End Sub
End Class
