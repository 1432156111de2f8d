' Serializable base for unit-bearing values, holding the raw number, its allowed range, edit and
' dirty flags, and two display format strings. Derived classes decide what the number means and
' supply OutString and DisplayUnits. A single shared DisplayUnitsMetric flag drives
' DisplayOutString and the derived ValueDisplayUnits overrides for every instance at once.
' Validate and CheckRange test a candidate number against the inclusive range set up by the
' constructor.
Option Explicit On 

<System.Serializable()> _
Public MustInherit Class clsUnits
    Inherits System.Object

    ''' <summary>
    ''' Inclusive bounds used by CheckRange and Validate; the constructor sets them to plus and
    ''' minus 99999999.
    ''' </summary>
    Protected dHighRange As Double
    Protected dLowRange As Double
    ''' <summary>
    ''' Raw stored number; derived classes interpret it in their own base unit and convert only when
    ''' reading or writing through their properties.
    ''' </summary>
    Protected dValue As Double
    Protected bEdited As Boolean
    Protected bMetric As Boolean = False
    Protected strMetricOutFormat As String = ".00"
    Protected strEnglishOutFormat As String = ".00"
    Protected bDirty As Boolean
    
    Public MustOverride Function OutString(ByVal bMetric As Boolean, ByRef strUnits As String) As String
    Public MustOverride Function DisplayUnits() As String
    Public MustOverride Function DisplayUnits(ByVal bDisplayMetric As Boolean) As String

    ''' <summary>
    ''' Shared by all instances, so setting DisplayUnitsMetric on one switches display units
    ''' everywhere.
    ''' </summary>
    Private Shared bDisplayUnitsMetric As Boolean = False
    <System.Xml.Serialization.XmlIgnore()> _
    Public Shared Property DisplayUnitsMetric() As Boolean
        Get
            Return bDisplayUnitsMetric
        End Get
        Set(ByVal Value As Boolean)
            bDisplayUnitsMetric = Value
        End Set
    End Property

    Public Overridable Property Value() As Double
        Get
            Return dValue
        End Get

        Set(ByVal Value As Double)
            dValue = Value
        End Set
    End Property

    Public Property Edited() As Boolean
        Get
            Return bEdited
        End Get

        Set(ByVal Value As Boolean)
            bEdited = Value
        End Set
    End Property

    <System.Xml.Serialization.XmlIgnore()> _
    Public Property HighRange() As Double
        Get
            Return dHighRange
        End Get

        Set(ByVal Value As Double)
            dHighRange = Value
        End Set
    End Property

    <System.Xml.Serialization.XmlIgnore()> _
    Public Property LowRange() As Double
        Get
            Return dLowRange
        End Get

        Set(ByVal Value As Double)
            dLowRange = Value
        End Set
    End Property

    <System.Xml.Serialization.XmlIgnore()> _
    Public Overridable Property ValueDisplayUnits() As Double
        Get
            Return dValue
        End Get

        Set(ByVal Value As Double)
            dValue = Value
        End Set
    End Property

    ''' <summary>
    ''' Per-instance flag copied by CopyTo; the display members here read the shared
    ''' DisplayUnitsMetric flag, not this one.
    ''' </summary>
    <System.Xml.Serialization.XmlIgnore()> _
    Public Property Metric() As Boolean
        Get
            Return bMetric
        End Get

        Set(ByVal Value As Boolean)
            bMetric = Value
        End Set
    End Property

    <System.Xml.Serialization.XmlIgnore()> _
    Public Property MetricFormat() As String
        Get
            Return strMetricOutFormat
        End Get

        Set(ByVal Value As String)
            strMetricOutFormat = Value
        End Set
    End Property

    <System.Xml.Serialization.XmlIgnore()> _
    Public Property EnglishFormat() As String
        Get
            Return strEnglishOutFormat
        End Get

        Set(ByVal Value As String)
            strEnglishOutFormat = Value
        End Set
    End Property

    <System.Xml.Serialization.XmlIgnore()> _
    Public Property Dirty() As Boolean
        Get
            Return bDirty
        End Get

        Set(ByVal Value As Boolean)
            bDirty = Value
        End Set
    End Property

    ''' <summary>
    ''' Formats using the shared metric flag rather than a caller-supplied one; the unit suffix
    ''' comes back through strUnits.
    ''' </summary>
    Public Function DisplayOutString(ByRef strUnits As String) As String
        Return OutString(DisplayUnitsMetric, strUnits)
    End Function

    ''' <summary>
    ''' Both bounds are inclusive, so a value equal to dLowRange or dHighRange passes.
    ''' </summary>
    Public Function CheckRange(ByVal dVal As Double) As Boolean
        If dVal >= dLowRange And dVal <= dHighRange Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' A leading minus sign, at most one decimal point and digits are the only characters accepted.
    ''' An empty string, "-" or "." passes the character loop and Val turns it into 0, so it passes
    ''' whenever 0 is within range. Text such as "1e5" or "1,000" is rejected by the character loop.
    ''' </summary>
    Public Overridable Function Validate(ByVal strVal As String) As Boolean
        Dim bPoint As Boolean = False
        For i As Integer = 1 To strVal.Length()
            If Mid(strVal, i, 1) = "-" Then
                'if hyphen, but not first char, not passed
                If i > 1 Then
                    Return False
                End If
            ElseIf Mid(strVal, i, 1) = "." Then
                'only one decimal point allowed, otherwise not passed
                If bPoint Then
                    Return False
                End If
                bPoint = True
                'only digits allowed
            ElseIf Not Char.IsDigit(Mid(strVal, i, 1)) Then
                Return False
            End If
        Next
        ' finally, check the value ranges
        Dim dVal As Double = Val(strVal)
        ' Same inclusive test as CheckRange, applied to the parsed value.
        If dVal >= dLowRange And dVal <= dHighRange Then
            Return True
        Else
            Return False
        End If
    End Function

    Public Sub New()
        dHighRange = 99999999
        dLowRange = -99999999
    End Sub

    ''' <summary>
    ''' Resets the value to 0 in whatever unit the derived class stores; range, formats and units
    ''' are left as they are.
    ''' </summary>
    Public Sub Clear()
        Dirty = False
        Edited = False
        Value = 0
    End Sub

    ''' <summary>
    ''' Copies the raw value and all base state; derived CopyTo overloads call this first and then
    ''' copy their unit fields.
    ''' </summary>
    Public Sub CopyTo(ByRef cUnit As clsUnits)
        cUnit.Value = Value
        cUnit.bMetric = bMetric
        cUnit.strMetricOutFormat = strMetricOutFormat
        cUnit.strEnglishOutFormat = strEnglishOutFormat
        cUnit.dHighRange = dHighRange
        cUnit.dLowRange = dLowRange
        cUnit.Dirty = Dirty
        cUnit.Edited = Edited
    End Sub

End Class
