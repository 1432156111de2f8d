' Holds a plain unitless number on the clsUnits base, with no conversion. Reads and display reads
' both return the stored value directly, and unit suffixes are always empty. The metric and
' English formats still apply, chosen by the flag passed to OutString.
Option Explicit On 

Public Class clsDecimalUnits
    Inherits clsUnits

    ''' <summary>
    ''' No constructor is declared here, so the base constructor sets the range; Init only sets the
    ''' value and restores the two-decimal formats.
    ''' </summary>
    Public Sub Init(ByVal dVal As Double)
        Value = dVal
        strMetricOutFormat = ".00"
        strEnglishOutFormat = ".00"
    End Sub

    Public Overloads Property Value() As Double
        Get
            Return dValue
        End Get
        Set(ByVal Value As Double)
            dValue = Value
        End Set
    End Property

    <System.Xml.Serialization.XmlIgnore()> _
    Public Overrides Property ValueDisplayUnits() As Double
        Get
            Return dValue
        End Get

        Set(ByVal Value As Double)
            dValue = Value
        End Set
    End Property

    ''' <summary>
    ''' The flag only selects which format string is used, since the number is the same in both
    ''' systems; strUnits is always cleared.
    ''' </summary>
    Overloads Overrides Function OutString(ByVal bDisplayMetric As Boolean, ByRef strUnits As String) As String
        Dim str As String
        If bDisplayMetric Then
            str = Format(Value, strMetricOutFormat)
        Else
            str = Format(Value, strEnglishOutFormat)
        End If
        strUnits = ""
        Return str
    End Function

    Overloads Overrides Function DisplayUnits() As String
        Return ""
    End Function

    Overloads Overrides Function DisplayUnits(ByVal bDisplayMetric As Boolean) As String
        Return ""
    End Function
End Class
