' Stores a flow rate as a raw number in one base unit and converts it on demand among cfm, gpm and
' l/s. A separate AC unit, shown as "AC/hr", is never converted: if either side of a conversion is
' AC, the number passes through unchanged. Init and the Units setter both pick default output
' units from the base unit, using AC for both systems when the base is AC and l/s and cfm
' otherwise. Reads, writes and display output all go through the shared Convert, with the output
' unit chosen by the shared or explicit metric flag.
Option Explicit On 

Public Class clsVolumePerTimeUnits
    Inherits clsUnits

    Private eBaseUnits As eVolPerTimeUnits
    Private eMetricOutUnits As eVolPerTimeUnits
    Private eEnglishOutUnits As eVolPerTimeUnits

    Public Sub New()
        Init(eVolPerTimeUnits.eCFM, 0)
    End Sub

    Public Sub New(ByVal Units As eVolPerTimeUnits, ByVal dVal As Double)
        Init(Units, dVal)
    End Sub

    ''' <summary>
    ''' dVal is stored as given, so it must already be in Units.
    ''' </summary>
    Public Sub Init(ByVal Units As eVolPerTimeUnits, ByVal dVal As Double)
        Value = dVal
        eBaseUnits = Units
        ' An AC base forces AC output in both systems, since Convert cannot move between AC and
        ' the flow units.
        If eBaseUnits = eVolPerTimeUnits.eAC Then
            eMetricOutUnits = eVolPerTimeUnits.eAC
            eEnglishOutUnits = eVolPerTimeUnits.eAC
        Else
            eMetricOutUnits = eVolPerTimeUnits.eLPS
            eEnglishOutUnits = eVolPerTimeUnits.eCFM
        End If
        strMetricOutFormat = ".00"
        strEnglishOutFormat = ".00"
    End Sub


    ''' <summary>
    ''' Default indexed property; with base eCFM and dValue 10, reading obj(eVolPerTimeUnits.eLPS)
    ''' gives 4.719, and setting converts back to the base unit.
    ''' </summary>
    Default Public Overloads Property Value(ByVal eConvUnits As eVolPerTimeUnits) As Double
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

    ''' <summary>
    ''' Changing the base unit also overwrites both output units, so a custom MetricOutUnits or
    ''' EnglishOutUnits must be set after Units to survive. dValue is not rescaled.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnore()> _
    Public Property Units() As eVolPerTimeUnits
        Get
            Return eBaseUnits
        End Get

        Set(ByVal Units As eVolPerTimeUnits)
            eBaseUnits = Units
            If eBaseUnits = eVolPerTimeUnits.eAC Then
                eMetricOutUnits = eVolPerTimeUnits.eAC
                eEnglishOutUnits = eVolPerTimeUnits.eAC
            Else
                eMetricOutUnits = eVolPerTimeUnits.eLPS
                eEnglishOutUnits = eVolPerTimeUnits.eCFM
            End If
        End Set
    End Property

    <System.Xml.Serialization.XmlIgnore()> _
    Public Property MetricOutUnits() As eVolPerTimeUnits
        Get
            Return eMetricOutUnits
        End Get

        Set(ByVal Value As eVolPerTimeUnits)
            eMetricOutUnits = Value
        End Set
    End Property

    <System.Xml.Serialization.XmlIgnore()> _
    Public Property EnglishOutUnits() As eVolPerTimeUnits
        Get
            Return eEnglishOutUnits
        End Get

        Set(ByVal Value As eVolPerTimeUnits)
            eEnglishOutUnits = Value
        End Set
    End Property

    Overloads Overrides Function DisplayUnits() As String
        Return DisplayUnits(DisplayUnitsMetric)
    End Function

    ''' <summary>
    ''' Returns an empty string when the chosen output unit is not one listed for that system; gpm
    ''' has a suffix only on the English side.
    ''' </summary>
    Overloads Overrides Function DisplayUnits(ByVal bDisplayMetric As Boolean) As String
        If bDisplayMetric Then
            If eMetricOutUnits = eVolPerTimeUnits.eLPS Then Return "l/s"
            If eMetricOutUnits = eVolPerTimeUnits.eAC Then Return "AC/hr"
        Else
            If eEnglishOutUnits = eVolPerTimeUnits.eCFM Then Return "cfm"
            If eEnglishOutUnits = eVolPerTimeUnits.eGPM Then Return "gpm"
            If eEnglishOutUnits = eVolPerTimeUnits.eAC Then Return "AC/hr"
        End If
        Return ""
    End Function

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

    ''' <summary>
    ''' 0.4719 takes cfm to l/s and 0.0631 takes gpm to l/s, as the eLPS cases show, so cfm and gpm
    ''' convert through l/s. The same unit on both sides, or an unlisted pair, returns dVal
    ''' unchanged.
    ''' </summary>
    Public Shared Function Convert(ByVal dVal As Double, _
      ByVal eInUnits As eVolPerTimeUnits, ByVal eOutUnits As eVolPerTimeUnits) As Double
        ' AC is not proportional to the other units here, so any conversion involving it leaves
        ' the number as is.
        If eInUnits = eVolPerTimeUnits.eAC Or eOutUnits = eVolPerTimeUnits.eAC Then
            Return dVal
        End If
        Select Case eInUnits
            Case eVolPerTimeUnits.eCFM
                Select Case eOutUnits
                    ' For example, 10 cfm * 0.4719 = 4.719 l/s, then 4.719 / 0.0631 is about 74.79
                    ' gpm.
                    Case eVolPerTimeUnits.eGPM
                        dVal *= 0.4719
                        dVal /= 0.0631
                    Case eVolPerTimeUnits.eLPS
                        dVal *= 0.4719
                End Select
            Case eVolPerTimeUnits.eGPM
                Select Case eOutUnits
                    Case eVolPerTimeUnits.eCFM
                        dVal *= 0.0631
                        dVal /= 0.4719
                    Case eVolPerTimeUnits.eLPS
                        dVal *= 0.0631
                End Select
            Case eVolPerTimeUnits.eLPS
                Select Case eOutUnits
                    Case eVolPerTimeUnits.eGPM
                        dVal /= 0.0631
                    Case eVolPerTimeUnits.eCFM
                        dVal /= 0.4719
                End Select
        End Select
        Return dVal
    End Function

    ''' <summary>
    ''' Base copy moves dValue unconverted; the unit fields are copied directly, not through the
    ''' Units setter, so custom output units in the source are kept.
    ''' </summary>
    Public Overloads Sub CopyTo(ByRef cUnit As clsVolumePerTimeUnits)
        MyBase.CopyTo(cUnit)
        cUnit.eBaseUnits = eBaseUnits
        cUnit.eMetricOutUnits = eMetricOutUnits
        cUnit.eEnglishOutUnits = eEnglishOutUnits
    End Sub
End Class
