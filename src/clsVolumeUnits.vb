Option Explicit On 

''' <summary>
''' Value is kept in Units (ft³ by default) and converted on demand. Besides cubic units, the metric
''' choices include liters and the English choices include gallons and therms.
''' </summary>
Public Class clsVolumeUnits
    Inherits clsUnits

    ''' <summary>
    ''' The unit that the inherited dValue is held in; every read and write converts relative to it.
    ''' </summary>
    Private eBaseUnits As eVolumeUnits
    ''' <summary>
    ''' The output units are used only by ValueDisplayUnits, DisplayUnits and OutString, and never
    ''' change the stored number.
    ''' </summary>
    Private eMetricOutUnits As eVolumeUnits
    Private eEnglishOutUnits As eVolumeUnits

    ''' <summary>
    ''' A new instance holds zero in ft³.
    ''' </summary>
    Public Sub New()
        Init(eVolumeUnits.eFt3, 0)
    End Sub

    Public Sub New(ByVal Units As eVolumeUnits, ByVal dVal As Double)
        Init(Units, dVal)
    End Sub

    ''' <summary>
    ''' The output units default to m³ and ft³ whatever the base unit is.
    ''' </summary>
    Public Sub Init(ByVal Units As eVolumeUnits, ByVal dVal As Double)
        Value = dVal
        eBaseUnits = Units
        eMetricOutUnits = eVolumeUnits.eM3
        eEnglishOutUnits = eVolumeUnits.eFt3
        ' A ".00" format always gives two decimal places and no leading zero below one, so 0.5 is
        ' formatted as ".50".
        strMetricOutFormat = ".00"
        strEnglishOutFormat = ".00"
    End Sub


    ''' <summary>
    ''' The indexer is the default property, so Me(eGal) reads the stored number in gallons. With
    ''' base ft³ and a stored 1, Me(eGal) gives 1 * 1728 / 231, about 7.48.
    ''' </summary>
    Default Public Overloads Property Value(ByVal eConvUnits As eVolumeUnits) As Double
        Get
            Return Convert(dValue, eBaseUnits, eConvUnits)
        End Get
        Set(ByVal Value As Double)
            ' The parameter Value hides the property name, so this converts the incoming number
            ' from eConvUnits to the base unit. Setting Me(eIn3) = 1728 on a ft³ base stores 1.
            dValue = Convert(Value, eConvUnits, eBaseUnits)
        End Set
    End Property

    ''' <summary>
    ''' The shared DisplayUnitsMetric flag picks which output unit is used, so the same stored
    ''' number reads differently when the flag changes. The XmlIgnore attribute makes XmlSerializer
    ''' skip this property.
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
            ' The incoming number is read as being in the output unit of the active system. With
            ' metric active and m³ as the metric output unit, 1 on a ft³ base stores about 35.31.
            If clsUnits.DisplayUnitsMetric Then
                dValue = Convert(Value, eMetricOutUnits, eBaseUnits)
            Else
                dValue = Convert(Value, eEnglishOutUnits, eBaseUnits)
            End If
        End Set
    End Property

    <System.Xml.Serialization.XmlIgnore()> _
    Public Property Units() As eVolumeUnits
        Get
            Return eBaseUnits
        End Get

        Set(ByVal Units As eVolumeUnits)
            ' Only the unit label changes here; dValue is not converted. A stored 10 with the unit
            ' changed from ft³ to m³ then reads as 10 m³.
            eBaseUnits = Units
        End Set
    End Property

    <System.Xml.Serialization.XmlIgnore()> _
    Public Property MetricOutUnits() As eVolumeUnits
        Get
            Return eMetricOutUnits
        End Get

        Set(ByVal Value As eVolumeUnits)
            eMetricOutUnits = Value
        End Set
    End Property

    <System.Xml.Serialization.XmlIgnore()> _
    Public Property EnglishOutUnits() As eVolumeUnits
        Get
            Return eEnglishOutUnits
        End Get

        Set(ByVal Value As eVolumeUnits)
            eEnglishOutUnits = Value
        End Set
    End Property

    ''' <summary>
    ''' The choice between metric and English comes from the shared flag, the same one
    ''' ValueDisplayUnits reads.
    ''' </summary>
    Overloads Overrides Function DisplayUnits() As String
        Return DisplayUnits(DisplayUnitsMetric)
    End Function

    ''' <summary>
    ''' Only the chosen output unit for the active system is matched against a label. An unmatched
    ''' unit returns an empty label, and OutString still returns the number.
    ''' </summary>
    Overloads Overrides Function DisplayUnits(ByVal bDisplayMetric As Boolean) As String
        If bDisplayMetric Then
            If eMetricOutUnits = eVolumeUnits.eM3 Then Return "m³"
            If eMetricOutUnits = eVolumeUnits.eCm3 Then Return "cm³"
            If eMetricOutUnits = eVolumeUnits.eMm3 Then Return "mm³"
            If eMetricOutUnits = eVolumeUnits.eL Then Return "L"
        Else
            If eEnglishOutUnits = eVolumeUnits.eFt3 Then Return "ft³"
            If eEnglishOutUnits = eVolumeUnits.eIn3 Then Return "in³"
            If eEnglishOutUnits = eVolumeUnits.eGal Then Return "gal"
            If eEnglishOutUnits = eVolumeUnits.eTherm Then Return "therm"
        End If
        Return ""
    End Function

    ''' <summary>
    ''' Reads through the default property, so the number is in the chosen output unit before the
    ''' format is applied.
    ''' </summary>
    Overloads Overrides Function OutString(ByVal bDisplayMetric As Boolean, ByRef strUnits As String) As String
        Dim str As String
        If bDisplayMetric Then
            ' Me(...) goes through the default property, so the number is converted from the base
            ' unit to the metric output unit.
            str = Format(Me(eMetricOutUnits), strMetricOutFormat)
        Else
            str = Format(Me(eEnglishOutUnits), strEnglishOutFormat)
        End If
        ' strUnits is ByRef, so the caller gets the label alongside the formatted number in the
        ' return value.
        strUnits = DisplayUnits(bDisplayMetric)
        Return str
    End Function

    ''' <summary>
    ''' Each input unit has its own table of direct factors rather than passing through a common
    ''' unit, but a therm, taken as 100,000 ft³, goes through the ft³ table. A pair missing from a
    ''' table returns dVal unchanged, as same-unit pairs do. Adding a unit therefore means adding a
    ''' case to every table.
    ''' </summary>
    Public Shared Function Convert(ByVal dVal As Double, _
      ByVal eInUnits As eVolumeUnits, ByVal eOutUnits As eVolumeUnits) As Double
        Select Case eInUnits
            Case eVolumeUnits.eIn3
                Select Case eOutUnits
                    Case eVolumeUnits.eFt3
                        ' There are 12³ = 1728 in³ per ft³.
                        dVal /= 12.0 ^ 3
                    Case eVolumeUnits.eGal
                        ' A US gallon is defined as 231 in³.
                        dVal /= 231
                    Case eVolumeUnits.eTherm
                        ' The right-hand side is evaluated before the division, so this divides by
                        ' 1728 * 100000 = 172,800,000 in³ per therm.
                        dVal /= 12.0 ^ 3 * 100000
                    Case eVolumeUnits.eMm3
                        ' There are 25.4 mm per inch, which gives 25.4³ = 16,387.064 mm³ per in³.
                        dVal *= 25.4 ^ 3
                    Case eVolumeUnits.eCm3
                        dVal *= 2.54 ^ 3
                    Case eVolumeUnits.eM3
                        dVal *= 0.0254 ^ 3
                    Case eVolumeUnits.eL
                        ' One in³ is 0.0254³ m³, and there are 1000 L per m³, which gives about
                        ' 0.016387 L.
                        dVal *= 0.0254 ^ 3 * 1000
                End Select
            Case eVolumeUnits.eFt3
                Select Case eOutUnits
                    Case eVolumeUnits.eIn3
                        dVal *= 12.0 ^ 3
                    Case eVolumeUnits.eGal
                        ' 1728 in³ per ft³ divided by 231 in³ per gallon gives about 7.48 gallons
                        ' per ft³.
                        dVal *= 12.0 ^ 3 / 231
                    Case eVolumeUnits.eM3
                        dVal *= 0.3048 ^ 3
                    Case eVolumeUnits.eMm3
                        dVal *= 304.8 ^ 3
                    Case eVolumeUnits.eCm3
                        dVal *= 30.48 ^ 3
                    Case eVolumeUnits.eL
                        dVal *= 0.3048 ^ 3 * 1000
                    Case eVolumeUnits.eTherm
                        ' A therm is taken as 100,000 ft³, so 250,000 ft³ gives 2.5 therms.
                        dVal /= 100000
                End Select
            Case eVolumeUnits.eGal
                Select Case eOutUnits
                    Case eVolumeUnits.eIn3
                        dVal *= 231
                    Case eVolumeUnits.eFt3
                        dVal *= 231 / 12.0 ^ 3
                    Case eVolumeUnits.eTherm
                        ' The parentheses keep 100000 in the divisor. Without them, a / b * c
                        ' would multiply by 100000.
                        dVal *= 231 / (12.0 ^ 3 * 100000)
                    Case eVolumeUnits.eMm3
                        dVal *= 231 * 25.4 ^ 3
                    Case eVolumeUnits.eCm3
                        dVal *= 231 * 2.54 ^ 3
                    Case eVolumeUnits.eM3
                        dVal *= 231 * 0.0254 ^ 3
                    Case eVolumeUnits.eL
                        dVal *= 231 * 0.0254 ^ 3 * 1000
                End Select
            Case eVolumeUnits.eMm3
                Select Case eOutUnits
                    Case eVolumeUnits.eIn3
                        dVal /= 25.4 ^ 3
                    Case eVolumeUnits.eFt3
                        dVal /= 304.8 ^ 3
                    Case eVolumeUnits.eTherm
                        dVal /= 304.8 ^ 3 * 100000
                    Case eVolumeUnits.eGal
                        ' Because the whole right-hand side is evaluated first, this divides by
                        ' 16,387.064 * 231, the number of mm³ in a gallon.
                        dVal /= 25.4 ^ 3 * 231
                    Case eVolumeUnits.eCm3
                        ' There are 10 mm per cm, so 10³ = 1000 mm³ make one cm³.
                        dVal /= 10.0 ^ 3
                    Case eVolumeUnits.eM3
                        dVal /= 1000.0 ^ 3
                    Case eVolumeUnits.eL
                        ' There are 1,000,000 mm³ per liter.
                        dVal /= 1000000
                End Select
            Case eVolumeUnits.eCm3
                Select Case eOutUnits
                    Case eVolumeUnits.eIn3
                        dVal /= 2.54 ^ 3
                    Case eVolumeUnits.eFt3
                        dVal /= 30.48 ^ 3
                    Case eVolumeUnits.eTherm
                        dVal /= 30.48 ^ 3 * 100000
                    Case eVolumeUnits.eGal
                        dVal /= 2.54 ^ 3 * 231
                    Case eVolumeUnits.eMm3
                        dVal *= 10.0 ^ 3
                    Case eVolumeUnits.eM3
                        dVal /= 100.0 ^ 3
                    Case eVolumeUnits.eL
                        ' There are 1000 cm³ per liter.
                        dVal /= 1000.0
                End Select
            Case eVolumeUnits.eM3
                Select Case eOutUnits
                    Case eVolumeUnits.eIn3
                        dVal /= 0.0254 ^ 3
                    Case eVolumeUnits.eFt3
                        dVal /= 0.3048 ^ 3
                    Case eVolumeUnits.eTherm
                        ' Dividing by ft³ per m³ times 100,000 gives therms directly. One m³ is
                        ' about 0.000353 therms.
                        dVal /= 0.3048 ^ 3 * 100000
                    Case eVolumeUnits.eGal
                        dVal /= 0.0254 ^ 3 * 231
                    Case eVolumeUnits.eMm3
                        dVal *= 1000.0 ^ 3
                    Case eVolumeUnits.eCm3
                        dVal *= 100.0 ^ 3
                    Case eVolumeUnits.eL
                        dVal *= 1000
                End Select
            Case eVolumeUnits.eL
                Select Case eOutUnits
                    Case eVolumeUnits.eIn3
                        ' A liter is 0.001 m³, so each liter row scales to m³ first and then
                        ' applies the m³ factor. One liter gives about 61.02 in³.
                        dVal *= 0.001 / 0.0254 ^ 3
                    Case eVolumeUnits.eFt3
                        dVal *= 0.001 / 0.3048 ^ 3
                    Case eVolumeUnits.eTherm
                        ' The parentheses are needed here for the same reason as in the
                        ' gallon-to-therm row.
                        dVal *= 0.001 / (0.3048 ^ 3 * 100000)
                    Case eVolumeUnits.eGal
                        dVal *= 0.001 / (0.0254 ^ 3 * 231)
                    Case eVolumeUnits.eMm3
                        dVal *= 0.001 * 1000.0 ^ 3
                    Case eVolumeUnits.eCm3
                        dVal *= 0.001 * 100.0 ^ 3
                    Case eVolumeUnits.eM3
                        dVal *= 0.001
                End Select
            Case eVolumeUnits.eTherm
                ' A therm is expanded to ft³ and then converted through the ft³ table. For
                ' example, 2 therms become 200,000 ft³, which is about 5663.37 m³. A
                ' therm-to-therm call returns the same number because the ft³ table divides by
                ' 100,000 again.
                dVal = Convert(dVal * 100000, eVolumeUnits.eFt3, eOutUnits)
        End Select
        Return dVal
    End Function

    ''' <summary>
    ''' After the base class copies its state, this copies the three unit fields. Private fields of
    ''' another instance of the same class can be set directly, so no property setters run.
    ''' </summary>
    Public Overloads Sub CopyTo(ByRef cUnit As clsVolumeUnits)
        MyBase.CopyTo(cUnit)
        cUnit.eBaseUnits = eBaseUnits
        cUnit.eMetricOutUnits = eMetricOutUnits
        cUnit.eEnglishOutUnits = eEnglishOutUnits
    End Sub
End Class
