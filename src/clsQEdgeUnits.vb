''' <summary>
''' QEdge Unit Conversion Class (W/m to/from BTuH/lf)
''' </summary>
Public Class clsQEdgeUnits
    Inherits clsUnits
    ''' <summary>
    ''' Names the unit dValue is held in; every conversion starts or ends here.
    ''' </summary>
    Private eBaseUnits As eQEdgeUnits
    ''' <summary>
    ''' Used when metric output is asked for, through DisplayUnitsMetric or bDisplayMetric;
    ''' eEnglishOutUnits serves otherwise.
    ''' </summary>
    Private eMetricOutUnits As eQEdgeUnits
    Private eEnglishOutUnits As eQEdgeUnits

    Public Sub New()
        Init(eQEdgeUnits.eBtuPerHrFt, 0.0)
    End Sub

    Public Sub New(ByVal Units As eQEdgeUnits, ByVal dVal As Double)
        Init(Units, dVal)
    End Sub

    ''' <summary>
    ''' dVal goes to Value unconverted and Units names its unit. The out units go back to eWPerHrM
    ''' and eBtuPerHrFt, and both formats to two decimals, on every call.
    ''' </summary>
    Public Sub Init(ByVal Units As eQEdgeUnits, ByVal dVal As Double)
        Value = dVal
        eBaseUnits = Units
        eMetricOutUnits = eQEdgeUnits.eWPerHrM
        EnglishOutUnits = eQEdgeUnits.eBtuPerHrFt
        strMetricOutFormat = ".00"
        strEnglishOutFormat = ".00"
    End Sub

    ''' <summary>
    ''' Get and set convert through the base unit; with base eBtuPerHrFt, setting Value(eWPerHrM) =
    ''' 96.15 stores 100.
    ''' </summary>
    Public Overloads Property Value(ByVal eConvUnits As eQEdgeUnits) As Double
        Get
            ' Matching units skip Convert; the result is the same either way, because Convert
            ' passes equal units through.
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
    ''' XmlSerializer skips this derived property. DisplayUnitsMetric selects one out unit for both
    ''' get and set, so a value written here reads back unchanged.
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
    ''' Setting Units does not rescale dValue; it only changes the unit the stored number is read
    ''' as.
    ''' </summary>
    <Xml.Serialization.XmlIgnore()> _
    Public Property Units() As eQEdgeUnits
        Get
            Return eBaseUnits
        End Get
        Set(ByVal eValue As eQEdgeUnits)
            eBaseUnits = eValue
        End Set
    End Property
    <Xml.Serialization.XmlIgnore()> _
    Public Property MetricOutUnits() As eQEdgeUnits
        Get
            Return eMetricOutUnits
        End Get
        Set(ByVal eValue As eQEdgeUnits)
            eMetricOutUnits = eValue
        End Set
    End Property
    <Xml.Serialization.XmlIgnore()> _
    Public Property EnglishOutUnits() As eQEdgeUnits
        Get
            Return eEnglishOutUnits
        End Get
        Set(ByVal eValue As eQEdgeUnits)
            eEnglishOutUnits = eValue
        End Set
    End Property
    ''' <summary>
    ''' Produces the two-decimal number in the selected out unit, for example "96.15". strUnits
    ''' receives the label for the same flag, so caller and label agree.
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
    ''' The text depends only on the flag and stays fixed even if the out units are changed.
    ''' </summary>
    Public Overrides Function DisplayUnits(ByVal bDisplayMetric As Boolean) As String
        If bDisplayMetric Then
            Return "W/m"
        Else
            Return "BtuH/lf"
        End If
    End Function

    ''' <summary>
    ''' Only the two cross pairs alter the number; equal or unlisted units return dVal exactly as
    ''' passed.
    ''' </summary>
    Public Shared Function Convert(ByVal dVal As Double, ByVal eInUnits As eQEdgeUnits, ByVal eOutUnits As eQEdgeUnits) As Double
        Select Case eInUnits
            Case eQEdgeUnits.eWPerHrM
                Select Case eOutUnits
                    Case eQEdgeUnits.eBtuPerHrFt
                        ' Dividing by the same 0.9615 that the reverse multiplies by keeps the two
                        ' directions exact inverses. Example: 96.15 W/m gives 100 BtuH/lf.
                        dVal /= 0.9615
                End Select
            Case eQEdgeUnits.eBtuPerHrFt
                Select Case eOutUnits
                    Case eQEdgeUnits.eWPerHrM
                        ' Example: 100 BtuH/lf becomes 96.15 W/m.
                        dVal *= 0.9615
                End Select
        End Select
        Return dVal
    End Function

    ''' <summary>
    ''' The base CopyTo runs before the three unit fields are copied. Because it Shadows the base
    ''' method, a clsUnits-typed reference calls only the base version.
    ''' </summary>
    Public Shadows Sub CopyTo(ByRef cUnit As clsQEdgeUnits)
        MyBase.CopyTo(cUnit)
        cUnit.eBaseUnits = eBaseUnits
        cUnit.eMetricOutUnits = eMetricOutUnits
        cUnit.eEnglishOutUnits = eEnglishOutUnits
    End Sub
End Class
