' Stores an area as a raw number in one base unit and converts it on demand into square inches,
' feet, millimetres, centimetres or metres. Every read or write through the indexer or
' ValueDisplayUnits goes through the shared Convert function, with the base unit on one side. The
' inherited dValue field is never converted in place; only eBaseUnits says what it means. Display
' output picks the metric or English output unit from the shared clsUnits.DisplayUnitsMetric flag,
' or from an explicit flag, then formats the value and reports a matching suffix.
Option Explicit On 

Public Class clsAreaUnits
    Inherits clsUnits

    ''' <summary>
    ''' Unit in which dValue is held; every conversion starts or ends here.
    ''' </summary>
    Private eBaseUnits As eAreaUnits
    ''' <summary>
    ''' Target units used only for display and OutString, one per measurement system; Init resets
    ''' them to m² and ft².
    ''' </summary>
    Private eMetricOutUnits As eAreaUnits
    Private eEnglishOutUnits As eAreaUnits

    Public Sub New()
        Init(eAreaUnits.eFt2, 0)
    End Sub

    Public Sub New(ByVal Units As eAreaUnits, ByVal dVal As Double)
        Init(Units, dVal)
    End Sub

    ''' <summary>
    ''' Value is stored raw before eBaseUnits is set, so dVal must already be in Units; the output
    ''' units and both two-decimal formats are reset on every call.
    ''' </summary>
    Public Sub Init(ByVal Units As eAreaUnits, ByVal dVal As Double)
        Value = dVal
        eBaseUnits = Units
        eMetricOutUnits = eAreaUnits.eM2
        eEnglishOutUnits = eAreaUnits.eFt2
        strMetricOutFormat = ".00"
        strEnglishOutFormat = ".00"
    End Sub


    ''' <summary>
    ''' Default indexed property, so obj(eAreaUnits.eM2) reads the area in m²; with base eFt2 and
    ''' dValue 2 that gives 2 * 0.3048^2 = 0.18580608. Setting converts the incoming number from
    ''' eConvUnits back to the base unit before storing.
    ''' </summary>
    Default Public Overloads Property Value(ByVal eConvUnits As eAreaUnits) As Double
        Get
            Return Convert(dValue, eBaseUnits, eConvUnits)
        End Get
        Set(ByVal Value As Double)
            dValue = Convert(Value, eConvUnits, eBaseUnits)
        End Set
    End Property

    ''' <summary>
    ''' Depends on the shared DisplayUnitsMetric flag, so toggling that flag changes what every
    ''' instance reads and writes here without touching dValue.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnore()> _
    Public Overrides Property ValueDisplayUnits() As Double
        Get
            If clsUnits.DisplayUnitsMetric Then
                Return Convert(dValue, eBaseUnits, eMetricOutUnits)
            Else
                Return Convert(dValue, eBaseUnits, eEnglishOutUnits)
            End If
        End Get

        Set(ByVal Value As Double)
            If clsUnits.DisplayUnitsMetric Then
                dValue = Convert(Value, eMetricOutUnits, eBaseUnits)
            Else
                dValue = Convert(Value, eEnglishOutUnits, eBaseUnits)
            End If
        End Set
    End Property

    <System.Xml.Serialization.XmlIgnore()> _
    Public Property Units() As eAreaUnits
        Get
            Return eBaseUnits
        End Get

        Set(ByVal Units As eAreaUnits)
            eBaseUnits = Units
        End Set
    End Property

    <System.Xml.Serialization.XmlIgnore()> _
    Public Property MetricOutUnits() As eAreaUnits
        Get
            Return eMetricOutUnits
        End Get

        Set(ByVal Value As eAreaUnits)
            eMetricOutUnits = Value
        End Set
    End Property

    <System.Xml.Serialization.XmlIgnore()> _
    Public Property EnglishOutUnits() As eAreaUnits
        Get
            Return eEnglishOutUnits
        End Get

        Set(ByVal Value As eAreaUnits)
            eEnglishOutUnits = Value
        End Set
    End Property

    ''' <summary>
    ''' Converts through the default indexer into the chosen output unit, formats it (".00" renders
    ''' 0.18580608 as .19), and hands back the unit suffix through strUnits.
    ''' </summary>
    Overloads Overrides Function OutString(ByVal bDisplayMetric As Boolean, ByRef strUnits As String) As String
        Dim str As String
        If bDisplayMetric Then
            str = Format(Me(eMetricOutUnits), strMetricOutFormat)
        Else
            str = Format(Me(eEnglishOutUnits), strEnglishOutFormat)
        End If
        strUnits = DisplayUnits(bDisplayMetric)
        Return str
    End Function

    Overloads Overrides Function DisplayUnits() As String
        Return DisplayUnits(DisplayUnitsMetric)
    End Function

    ''' <summary>
    ''' Falls through to an empty string when the selected output unit is not one of the listed
    ''' units for that system.
    ''' </summary>
    Overloads Overrides Function DisplayUnits(ByVal bDisplayMetric As Boolean) As String
        If bDisplayMetric Then
            If eMetricOutUnits = eAreaUnits.eM2 Then Return "m²"
            If eMetricOutUnits = eAreaUnits.eCm2 Then Return "cm²"
            If eMetricOutUnits = eAreaUnits.eMm2 Then Return "mm²"
        Else
            If eEnglishOutUnits = eAreaUnits.eFt2 Then Return "ft²"
            If eEnglishOutUnits = eAreaUnits.eIn2 Then Return "in²"
        End If
        Return ""
    End Function

    ''' <summary>
    ''' Each input unit maps to each other unit with a factor that is the square of the linear
    ''' factor, such as 12^2 for in² to ft². When input and output are the same, or the pair is not
    ''' listed, no branch changes dVal and it is returned as is.
    ''' </summary>
    Public Shared Function Convert(ByVal dVal As Double, _
      ByVal eInUnits As eAreaUnits, ByVal eOutUnits As eAreaUnits) As Double
        Select Case eInUnits
            Case eAreaUnits.eIn2
                Select Case eOutUnits
                    Case eAreaUnits.eFt2
                        dVal /= 12.0 ^ 2
                    Case eAreaUnits.eMm2
                        dVal *= 25.4 ^ 2
                    Case eAreaUnits.eCm2
                        dVal *= 2.54 ^ 2
                    Case eAreaUnits.eM2
                        dVal *= 0.0254 ^ 2
                End Select
            Case eAreaUnits.eFt2
                Select Case eOutUnits
                    Case eAreaUnits.eIn2
                        dVal *= 12.0 ^ 2
                    Case eAreaUnits.eMm2
                        dVal *= 304.8 ^ 2
                    Case eAreaUnits.eCm2
                        dVal *= 30.48 ^ 2
                    Case eAreaUnits.eM2
                        dVal *= 0.3048 ^ 2
                End Select
            Case eAreaUnits.eMm2
                Select Case eOutUnits
                    Case eAreaUnits.eIn2
                        dVal /= 25.4 ^ 2
                    Case eAreaUnits.eFt2
                        dVal /= 304.8 ^ 2
                    Case eAreaUnits.eCm2
                        dVal /= 10.0 ^ 2
                    Case eAreaUnits.eM2
                        dVal /= 1000.0 ^ 2
                End Select
            Case eAreaUnits.eCm2
                Select Case eOutUnits
                    Case eAreaUnits.eIn2
                        dVal /= 2.54 ^ 2
                    Case eAreaUnits.eFt2
                        dVal /= 30.48 ^ 2
                    Case eAreaUnits.eMm2
                        dVal *= 10.0 ^ 2
                    Case eAreaUnits.eM2
                        dVal /= 100.0 ^ 2
                End Select
            Case eAreaUnits.eM2
                Select Case eOutUnits
                    Case eAreaUnits.eIn2
                        dVal /= 0.0254 ^ 2
                    Case eAreaUnits.eFt2
                        dVal /= 0.3048 ^ 2
                    Case eAreaUnits.eMm2
                        dVal *= 1000.0 ^ 2
                    Case eAreaUnits.eCm2
                        dVal *= 100.0 ^ 2
                End Select
        End Select
        Return dVal
    End Function

    ''' <summary>
    ''' Base copy moves dValue without conversion, so the base unit must be copied too for the
    ''' number to keep its meaning in the target.
    ''' </summary>
    Public Overloads Sub CopyTo(ByRef cUnit As clsAreaUnits)
        MyBase.CopyTo(cUnit)
        cUnit.eBaseUnits = eBaseUnits
        cUnit.eMetricOutUnits = eMetricOutUnits
        cUnit.eEnglishOutUnits = eEnglishOutUnits
    End Sub
End Class
