''' <summary>
''' Power Unit Conversion Class
''' </summary>
Public Class clsPowerUnits
    Inherits clsUnits
    ''' <summary>
    ''' The unit dValue is held in; any of the five ePowerUnits can serve, and every conversion
    ''' passes through it.
    ''' </summary>
    Private eBaseUnits As ePowerUnits
    ''' <summary>
    ''' Unlike the single-pair classes, each out unit can be any ePowerUnits value, and DisplayUnits
    ''' follows it.
    ''' </summary>
    Private eMetricOutUnits As ePowerUnits
    Private eEnglishOutUnits As ePowerUnits

    Public Sub New()
        Init(ePowerUnits.eBtuPerHr, 0.0)
    End Sub

    Public Sub New(ByVal Units As ePowerUnits, ByVal dVal As Double)
        Init(Units, dVal)
    End Sub

    ''' <summary>
    ''' dVal goes to Value unconverted and Units records its unit. The out units reset to eW and
    ''' eBtuPerHr, and the formats to two decimals, on each call.
    ''' </summary>
    Public Sub Init(ByVal Units As ePowerUnits, ByVal dVal As Double)
        Value = dVal
        eBaseUnits = Units
        eMetricOutUnits = ePowerUnits.eW
        EnglishOutUnits = ePowerUnits.eBtuPerHr
        strMetricOutFormat = ".00"
        strEnglishOutFormat = ".00"
    End Sub

    ''' <summary>
    ''' Converts through the base unit on get and set. With base eBtuPerHr, setting Value(eTon) = 2
    ''' stores 24000.
    ''' </summary>
    Public Overloads Property Value(ByVal eConvUnits As ePowerUnits) As Double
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
    ''' XmlSerializer skips this derived property. DisplayUnitsMetric chooses the out unit, and
    ''' getter and setter use that same unit, so a written value reads back the same.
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
    ''' Setting Units relabels dValue without converting it.
    ''' </summary>
    <Xml.Serialization.XmlIgnore()> _
    Public Property Units() As ePowerUnits
        Get
            Return eBaseUnits
        End Get
        Set(ByVal eValue As ePowerUnits)
            eBaseUnits = eValue
        End Set
    End Property
    <Xml.Serialization.XmlIgnore()> _
    Public Property MetricOutUnits() As ePowerUnits
        Get
            Return eMetricOutUnits
        End Get
        Set(ByVal eValue As ePowerUnits)
            eMetricOutUnits = eValue
        End Set
    End Property
    <Xml.Serialization.XmlIgnore()> _
    Public Property EnglishOutUnits() As ePowerUnits
        Get
            Return eEnglishOutUnits
        End Get
        Set(ByVal eValue As ePowerUnits)
            eEnglishOutUnits = eValue
        End Set
    End Property
    ''' <summary>
    ''' Formats the number in the chosen out unit to two decimals. strUnits gets the label for that
    ''' same out unit, because DisplayUnits reads the same field.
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
    ''' The label tracks the current out unit, so setting MetricOutUnits to eKw changes both the
    ''' number and the text. An unrecognised unit gives an empty string.
    ''' </summary>
    Public Overrides Function DisplayUnits(ByVal bDisplayMetric As Boolean) As String
        Dim eUnits As ePowerUnits
        If bDisplayMetric Then
            eUnits = eMetricOutUnits
        Else
            eUnits = eEnglishOutUnits
        End If
        Select Case eUnits
            Case ePowerUnits.eBtuPerHr
                DisplayUnits = "BtuH"
            Case ePowerUnits.eW
                DisplayUnits = "W"
            Case ePowerUnits.eKw
                DisplayUnits = "Kw"
            Case ePowerUnits.eTon
                DisplayUnits = "Ton"
            Case ePowerUnits.eHp
                DisplayUnits = "Hp"
            Case Else
                DisplayUnits = ""
        End Select
    End Function

    ''' <summary>
    ''' Covers every ordered pair of the five units except same to same, which, like any unknown
    ''' value, falls through unchanged. The table rests on three factors: 0.2931 from BtuH to W,
    ''' 745.7 from Hp to W and 12000 from Ton to BtuH. Every other entry is a product, quotient or
    ''' reciprocal of these; for example, 3517.2 = 12000 × 0.2931 and 4.7166 ≈ 3517.2 / 745.7.
    ''' </summary>
    Public Shared Function Convert(ByVal dVal As Double, ByVal eInUnits As ePowerUnits, ByVal eOutUnits As ePowerUnits) As Double
        Select Case eInUnits
            Case ePowerUnits.eBtuPerHr
                Select Case eOutUnits
                    Case ePowerUnits.eW
                        dVal *= 0.2931
                    Case ePowerUnits.eKw
                        dVal *= 0.0002931
                    Case ePowerUnits.eTon
                        ' Example: 24000 BtuH becomes 2 Ton, which the eTon-to-eW case turns into
                        ' 7034.4 W.
                        dVal /= 12000.0
                    Case ePowerUnits.eHp
                        dVal *= 0.000393053506772160400
                End Select
            Case ePowerUnits.eW
                Select Case eOutUnits
                    Case ePowerUnits.eKw
                        dVal /= 1000.0
                    Case ePowerUnits.eBtuPerHr
                        ' This is 1 / 0.2931, so BtuH to W and back returns the starting number.
                        dVal *= 3.4118048447628793
                    Case ePowerUnits.eTon
                        dVal *= 0.0002843170703969066
                    Case ePowerUnits.eHp
                        dVal /= 745.7
                End Select
            Case ePowerUnits.eKw
                Select Case eOutUnits
                    Case ePowerUnits.eW
                        dVal *= 1000.0
                    Case ePowerUnits.eBtuPerHr
                        ' This is 1000 times the W-to-BtuH factor; the kW row repeats the W row
                        ' scaled by 1000.
                        dVal *= 3411.8048447628793
                    Case ePowerUnits.eTon
                        dVal *= 0.2843170703969066
                    Case ePowerUnits.eHp
                        dVal /= 0.7457
                End Select
            Case ePowerUnits.eTon
                Select Case eOutUnits
                    Case ePowerUnits.eBtuPerHr
                        dVal *= 12000.0
                    Case ePowerUnits.eW
                        dVal *= 3517.2000000000003
                    Case ePowerUnits.eKw
                        dVal *= 3.5172000000000003
                    Case ePowerUnits.eHp
                        ' The last four cases use the 745.7 Hp factor; for example, 1 Hp gives
                        ' 745.7 W, and 745.7 W divided by 745.7 gives 1 Hp.
                        dVal *= 4.716642081265925
                End Select
            Case ePowerUnits.eHp
                Select Case eOutUnits
                    Case ePowerUnits.eBtuPerHr
                        dVal *= 2544.182872739679
                    Case ePowerUnits.eW
                        dVal *= 745.7
                    Case ePowerUnits.eKw
                        dVal *= 0.7457
                    Case ePowerUnits.eTon
                        dVal *= 0.21201523939497327
                End Select
        End Select
        Return dVal
    End Function

    ''' <summary>
    ''' The base CopyTo runs first, then the unit fields are copied. Because this Shadows, a
    ''' clsUnits-typed reference calls only the base version.
    ''' </summary>
    Public Shadows Sub CopyTo(ByRef cUnit As clsPowerUnits)
        MyBase.CopyTo(cUnit)
        cUnit.eBaseUnits = eBaseUnits
        cUnit.eMetricOutUnits = eMetricOutUnits
        cUnit.eEnglishOutUnits = eEnglishOutUnits
    End Sub

End Class
