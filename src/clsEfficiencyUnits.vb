' Holds an efficiency figure in a chosen base unit and converts it on demand among COP, EER and kW
' per ton. The number stays stored in eBaseUnits. The indexed Value property, ValueDisplayUnits
' and OutString convert through the shared Convert function when reading, and their setters
' convert incoming numbers back to the base unit before storing. Separate metric and English
' output units decide what is shown and which label DisplayUnits returns; the inherited
' DisplayUnitsMetric flag or an explicit argument picks between them.
#Region " Imports "
Imports System.Xml.Serialization
#End Region

Public Enum eEfficiencyUnits
    eCOP
    eERR
    eKwperTon
End Enum

Public Class clsEfficiencyUnits
    Inherits clsUnits

    ''' <summary>
    ''' Unit in which dValue is kept; every read and write converts relative to it.
    ''' </summary>
    Private eBaseUnits As eEfficiencyUnits
    Private eMetricOutUnits As eEfficiencyUnits
    Private eEnglishOutUnits As eEfficiencyUnits

    Public Sub New()
        Init(eEfficiencyUnits.eCOP, 0)
    End Sub

    Public Sub New(ByVal Units As eEfficiencyUnits, ByVal dVal As Double)
        Init(Units, dVal)
    End Sub

    ''' <summary>
    ''' Both output units start as COP and both formats as two decimals, so a fresh object shows a
    ''' plain ratio such as 3.00 until the output units are changed.
    ''' </summary>
    Public Sub Init(ByVal Units As eEfficiencyUnits, ByVal dVal As Double)
        Me.Value = dVal
        eBaseUnits = Units
        eMetricOutUnits = eEfficiencyUnits.eCOP
        EnglishOutUnits = eEfficiencyUnits.eCOP
        strMetricOutFormat = ".00"
        strEnglishOutFormat = ".00"
    End Sub


    Default Public Overloads Property Value(ByVal eConvUnits As eEfficiencyUnits) As Double
        Get
            ' Skips conversion when the requested unit matches the base; Convert would return the
            ' value unchanged in that case anyway.
            If eConvUnits <> Units Then
                Return Convert(dValue, eBaseUnits, eConvUnits)
            Else
                Return dValue
            End If
        End Get
        Set(ByVal Value As Double)
            ' The assigned number is read as being in eConvUnits: setting Value(eERR) = 10.236 on
            ' a COP-based object stores 10.236 / 3.412 = 3.
            dValue = Convert(Value, eConvUnits, eBaseUnits)
        End Set
    End Property

    <XmlIgnore()> _
    Public Overrides Property ValueDisplayUnits() As Double
        Get
            ' The inherited flag decides which output unit the value is read and written in.
            If DisplayUnitsMetric Then
                Return Convert(dValue, eBaseUnits, eMetricOutUnits)
            Else
                Return Convert(dValue, eBaseUnits, eEnglishOutUnits)
            End If
        End Get
        Set(ByVal Value As Double)
            If DisplayUnitsMetric Then
                dValue = Convert(Value, eMetricOutUnits, eBaseUnits)
            Else
                dValue = Convert(Value, eEnglishOutUnits, eBaseUnits)
            End If
        End Set
    End Property

    <XmlIgnore()> _
    Public Property Units() As eEfficiencyUnits
        Get
            Return eBaseUnits
        End Get
        Set(ByVal eBU As eEfficiencyUnits)
            Me.eBaseUnits = eBU
        End Set
    End Property

    <XmlIgnore()> _
    Public Property MetricOutUnits() As eEfficiencyUnits
        Get
            Return eMetricOutUnits
        End Get
        Set(ByVal Value As eEfficiencyUnits)
            eMetricOutUnits = Value
        End Set
    End Property

    <XmlIgnore()> _
    Public Property EnglishOutUnits() As eEfficiencyUnits
        Get
            Return eEnglishOutUnits
        End Get
        Set(ByVal Value As eEfficiencyUnits)
            eEnglishOutUnits = Value
        End Set
    End Property

    Public Overrides Function OutString(ByVal bDisplayMetric As Boolean, ByRef strUnits As String) As String
        Dim strVal As String

        If bDisplayMetric Then
            ' The ".00" format gives two decimals without forcing a leading digit, so 0.5 prints
            ' as .50.
            strVal = Format$(Me.Value(eMetricOutUnits), strMetricOutFormat)
        Else
            strVal = Format$(Me.Value(Me.EnglishOutUnits), strEnglishOutFormat)
        End If
        ' The unit label is returned through the ByRef strUnits argument, using the same metric
        ' choice as the number.
        strUnits = DisplayUnits(bDisplayMetric)

        Return strVal
    End Function

    Public Overrides Function DisplayUnits() As String
        Return DisplayUnits(DisplayUnitsMetric)
    End Function

    Public Overrides Function DisplayUnits(ByVal bDisplayMetric As Boolean) As String
        Dim eDisplayUnits As eEfficiencyUnits

        If bDisplayMetric Then
            eDisplayUnits = eMetricOutUnits
        Else
            eDisplayUnits = eEnglishOutUnits
        End If

        Select Case eDisplayUnits
            Case eEfficiencyUnits.eCOP
                Return ""
            Case eEfficiencyUnits.eERR
                Return "BtuH/W"
            Case eEfficiencyUnits.eKwperTon
                Return "Kw/Ton"
            Case Else
                Return ""

        End Select

    End Function

    ''' <summary>
    ''' This function converts between efficiency units (COP, EER, kW/ton)
    ''' </summary>
    ''' <param name="dVal"></param>
    ''' <param name="eInUnits"></param>
    ''' <param name="eOutUnits"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overloads Shared Function Convert(ByVal dVal As Double, ByVal eInUnits As eEfficiencyUnits, ByVal eOutUnits As eEfficiencyUnits) As Double

        ' Uses 3.412 Btu/h per watt and 12 (thousand Btu/h per ton) as factors, with kW/ton the
        ' reciprocal of the other two. COP 3 gives EER 10.236 and kW/ton 12 / 10.236 ≈ 1.172, and
        ' 1.172 maps back to COP 3. When the input and output units are the same, no inner case
        ' matches and dVal is returned untouched. A zero input to a reciprocal conversion divides
        ' a Double by zero and yields infinity.
        Select Case eInUnits
            Case eEfficiencyUnits.eCOP
                Select Case eOutUnits
                    Case eEfficiencyUnits.eERR
                        dVal = dVal * 3.412
                    Case eEfficiencyUnits.eKwperTon
                        'Ton = 12000 Btu/Hr, Kwh = 3412 Btu
                        dVal = 12 / (dVal * 3.412)
                End Select
            Case eEfficiencyUnits.eERR
                Select Case eOutUnits
                    Case eEfficiencyUnits.eCOP
                        dVal = dVal / 3.412
                    Case eEfficiencyUnits.eKwperTon
                        dVal = 12 / dVal
                End Select
            Case eEfficiencyUnits.eKwperTon
                Select Case eOutUnits
                    Case eEfficiencyUnits.eCOP
                        dVal = 12 / (dVal * 3.412)
                    Case eEfficiencyUnits.eERR
                        dVal = 12 / dVal
                End Select
        End Select

        Return dVal

    End Function

    Public Sub CopyTo(ByRef cUnit As clsEfficiencyUnits)
        ' The base class copies its own state first; the unit fields are private to this class, so
        ' they are copied here.
        MyBase.CopyTo(cUnit)

        cUnit.eBaseUnits = Me.eBaseUnits

        cUnit.eMetricOutUnits = Me.eMetricOutUnits
        cUnit.eEnglishOutUnits = Me.eEnglishOutUnits

    End Sub

End Class
