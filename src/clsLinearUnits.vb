' Stores a length as a raw number in one base unit and converts it on demand among inches, feet,
' miles, millimetres, centimetres and metres. Reads and writes through the indexer or
' ValueDisplayUnits run through the shared Convert, with the base unit on one side. Convert works
' in two stages: it first rescales the input to feet or metres, then scales feet or metres to the
' target, crossing between systems only once. Display output picks the metric or English output
' unit from the shared flag or an explicit one.
Option Explicit On 

Imports System.Xml.Serialization

Public Class clsLinearUnits
    Inherits clsUnits

    Private eBaseUnits As eLinUnits
    Private eMetricOutUnits As eLinUnits
    Private eEnglishOutUnits As eLinUnits

    Public Sub New()
        Init(eLinUnits.eFt, 0)
    End Sub

    Public Sub New(ByVal Units As eLinUnits, ByVal dVal As Double)
        Init(Units, dVal)
    End Sub

    ''' <summary>
    ''' dVal is stored as given, so it must already be in Units; output units reset to metres and
    ''' feet and both formats to two decimals.
    ''' </summary>
    Public Sub Init(ByVal Units As eLinUnits, ByVal dVal As Double)
        Value = dVal
        eBaseUnits = Units
        eMetricOutUnits = eLinUnits.eM
        eEnglishOutUnits = eLinUnits.eFt
        strMetricOutFormat = ".00"
        strEnglishOutFormat = ".00"
    End Sub


    ''' <summary>
    ''' Default indexed property; reading obj(eLinUnits.eCm) with base eIn and dValue 6 yields
    ''' 15.24, and setting converts the given number back to the base unit.
    ''' </summary>
    Default Public Overloads Property Value(ByVal eConvUnits As eLinUnits) As Double
        Get
            Return Convert(dValue, eBaseUnits, eConvUnits)
        End Get
        Set(ByVal Value As Double)
            dValue = Convert(Value, eConvUnits, eBaseUnits)
        End Set
    End Property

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

    <XmlIgnore()> _
    Public Property Units() As eLinUnits
        Get
            Return eBaseUnits
        End Get

        Set(ByVal Units As eLinUnits)
            eBaseUnits = Units
        End Set
    End Property

    <XmlIgnore()> _
    Public Property MetricOutUnits() As eLinUnits
        Get
            Return eMetricOutUnits
        End Get

        Set(ByVal Value As eLinUnits)
            eMetricOutUnits = Value
        End Set
    End Property

    <XmlIgnore()> _
    Public Property EnglishOutUnits() As eLinUnits
        Get
            Return eEnglishOutUnits
        End Get

        Set(ByVal Value As eLinUnits)
            eEnglishOutUnits = Value
        End Set
    End Property

    Overloads Overrides Function OutString(ByVal bDisplayMetric As Boolean, ByRef strUnits As String) As String
        Dim str As String
        If bDisplayMetric Then
            str = Format(Me(eMetricOutUnits), strMetricOutFormat)
        Else
            str = Format(Me(EnglishOutUnits), strEnglishOutFormat)
        End If
        strUnits = DisplayUnits(bDisplayMetric)
        Return str
    End Function

    Overloads Overrides Function DisplayUnits() As String
        Return DisplayUnits(DisplayUnitsMetric)
    End Function

    ''' <summary>
    ''' Returns an empty string when the selected output unit is not one of the listed units for
    ''' that system.
    ''' </summary>
    Overloads Overrides Function DisplayUnits(ByVal bDisplayMetric As Boolean) As String
        If bDisplayMetric Then
            If eMetricOutUnits = eLinUnits.eM Then Return "m"
            If eMetricOutUnits = eLinUnits.eCm Then Return "cm"
            If eMetricOutUnits = eLinUnits.eMm Then Return "mm"
        Else
            If eEnglishOutUnits = eLinUnits.eFt Then Return "ft"
            If eEnglishOutUnits = eLinUnits.eIn Then Return "in"
            If eEnglishOutUnits = eLinUnits.eMile Then Return "mile"
        End If
        Return ""
    End Function

    ''' <summary>
    ''' Inches and miles are rescaled to feet, centimetres and millimetres to metres; feet and
    ''' metres pass through unchanged.
    ''' </summary>
    Public Shared Function Convert(ByVal dVal As Double, _
      ByVal eInUnits As eLinUnits, ByVal eOutUnits As eLinUnits) As Double
        If eInUnits = eLinUnits.eIn Then
            dVal /= 12
            eInUnits = eLinUnits.eFt
        ElseIf eInUnits = eLinUnits.eMile Then
            dVal *= 5280
            eInUnits = eLinUnits.eFt
        ElseIf eInUnits = eLinUnits.eCm Then
            dVal /= 100
            eInUnits = eLinUnits.eM
        ElseIf eInUnits = eLinUnits.eMm Then
            dVal /= 1000
            eInUnits = eLinUnits.eM
        End If

        ' dRet is the factor from feet or metres to the requested unit, and eOutUnits is narrowed
        ' to the family that factor starts from; feet as output keeps dRet at 1.
        Dim dRet As Double = 1
        If eOutUnits = eLinUnits.eIn Then
            dRet = 12
            eOutUnits = eLinUnits.eFt
        ElseIf eOutUnits = eLinUnits.eMile Then
            dRet = 0.0001893939
            eOutUnits = eLinUnits.eFt
        ElseIf eOutUnits = eLinUnits.eM Then
            dRet = 1
            eOutUnits = eLinUnits.eM
        ElseIf eOutUnits = eLinUnits.eCm Then
            dRet = 100
            eOutUnits = eLinUnits.eM
        ElseIf eOutUnits = eLinUnits.eMm Then
            dRet = 1000
            eOutUnits = eLinUnits.eM
        End If

        ' Only a change of family applies a cross factor: 3.28083 from metres to feet and 0.3048
        ' from feet to metres. For 6 in to cm: 6 / 12 = 0.5 ft, dRet = 100, then 0.5 * 100 *
        ' 0.3048 = 15.24. If the normalised input unit is neither metres nor feet, neither branch
        ' runs and dVal is returned only rescaled.
        If eInUnits = eLinUnits.eM Then
            If eOutUnits = eLinUnits.eM Then
                dVal *= dRet
            Else
                dVal *= dRet * 3.28083
            End If
        End If
        If eInUnits = eLinUnits.eFt Then
            If eOutUnits = eLinUnits.eFt Then
                dVal *= dRet
            Else
                dVal *= dRet * .3048
            End If
        End If
        Return dVal
    End Function

    ''' <summary>
    ''' Base copy moves dValue unconverted, so copying eBaseUnits keeps the number meaning the same
    ''' length in the target.
    ''' </summary>
    Public Overloads Sub CopyTo(ByRef cUnit As clsLinearUnits)
        MyBase.CopyTo(cUnit)
        cUnit.eBaseUnits = eBaseUnits
        cUnit.eMetricOutUnits = eMetricOutUnits
        cUnit.eEnglishOutUnits = eEnglishOutUnits
    End Sub
End Class
