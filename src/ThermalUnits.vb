' Holds one physical quantity as a number in a chosen base unit and converts it on demand, with
' one class for each family: volume flow per area, energy, energy per area, enthalpy, R values and
' U values. Each class keeps three unit codes in private fields: the base unit that the inherited
' dValue is held in, plus a metric and an English output unit. Reads go through the default
' indexed Value, ValueDisplayUnits or OutString, which call the class's shared Convert from the
' base unit to the requested one; setters call Convert the other way, so what is stored is a
' base-unit number. Wherever no flag is passed in, the shared DisplayUnitsMetric flag from
' clsUnits chooses between metric and English output. Both constructors of every class route
' through Init, which sets the default output units and the ".00" display formats.
Option Explicit On 
Option Strict On

' *****************************************************************************
' * class that stores differnt sets of units and convertion values 
' *****************************************************************************
Public Class clsVolumePerTimePerAreaUnits
    Inherits clsUnits

    ''' <summary>
    ''' eBaseUnits is the unit dValue is held in; eMetricOutUnits and eEnglishOutUnits are the
    ''' targets for ValueDisplayUnits and OutString. The single As clause gives all three the same
    ''' enum type.
    ''' </summary>
    Dim eBaseUnits, eMetricOutUnits, eEnglishOutUnits As eVolPerTimePerAreaUnits

    ''' <summary>
    ''' Starts at zero in cfm/ft2 so that a parameterless instance, such as one built by a
    ''' serializer, has usable units.
    ''' </summary>
    Public Sub New()
        Init(eVolPerTimePerAreaUnits.eCFMPerft2, 0.0)
    End Sub

    Public Sub New(ByVal Units As eVolPerTimePerAreaUnits, ByVal dVal As Double)
        Init(Units, dVal)
    End Sub

    Public Sub Init(ByVal Units As eVolPerTimePerAreaUnits, ByVal dVal As Double)
        ' This unindexed Value comes from clsUnits, not from the default indexer below, so none of
        ' this class's Convert calls run and dVal is taken as a number already in Units. The
        ' output units and formats are reset on every call, so calling Init again discards any
        ' output units set earlier.
        Value = dVal
        eBaseUnits = Units
        eMetricOutUnits = eVolPerTimePerAreaUnits.eLPSPerM2
        eEnglishOutUnits = eVolPerTimePerAreaUnits.eCFMPerft2
        strMetricOutFormat = ".00"
        strEnglishOutFormat = ".00"
    End Sub
    '//////////////////////////////////////////////////////////////////////////
    Default Public Overloads Property Value(ByVal eConvUnits As eVolPerTimePerAreaUnits) As Double
        Get
            ' The target is cast to eVolPerTimeUnits only to fit Convert's third parameter; the
            ' cast keeps the enum's underlying number, and Convert compares codes by that number.
            Return Convert(dValue, eBaseUnits, CType(eConvUnits, eVolPerTimeUnits))
        End Get
        Set(ByVal Value As Double)
            ' Reads the assigned number as being in eConvUnits and stores it in the base unit:
            ' with base eLPSPerM2 and distinct codes, Value(eCFMPerft2) = 2 stores 2 × 5.07999 =
            ' 10.15998.
            dValue = Convert(Value, eConvUnits, CType(eBaseUnits, eVolPerTimeUnits))
        End Set
    End Property
    '//////////////////////////////////////////////////////////////////////////
    <Xml.Serialization.XmlIgnore()> _
    Public Overrides Property ValueDisplayUnits() As Double
        Get
            ' The shared DisplayUnitsMetric flag, not an argument, picks the output unit, so every
            ' instance switches together when that flag changes.
            If DisplayUnitsMetric Then
                Return Convert(dValue, eBaseUnits, CType(eMetricOutUnits, eVolPerTimeUnits))
            Else
                Return Convert(dValue, eBaseUnits, CType(eEnglishOutUnits, eVolPerTimeUnits))
            End If
        End Get
        Set(ByVal Val As Double)
            ' Treats the incoming number as being in the unit now on display and converts it back
            ' into the base unit before storing.
            If DisplayUnitsMetric Then
                dValue = Convert(Val, eMetricOutUnits, CType(eBaseUnits, eVolPerTimeUnits))
            Else
                dValue = Convert(Val, eEnglishOutUnits, CType(eBaseUnits, eVolPerTimeUnits))
            End If
        End Set
    End Property
    '//////////////////////////////////////////////////////////////////////////
    <Xml.Serialization.XmlIgnore()> _
    Public Property Units() As eVolPerTimePerAreaUnits
        Get
            Return eBaseUnits
        End Get
        Set(ByVal Val As eVolPerTimePerAreaUnits)
            ' Setting Units relabels dValue without converting it: a stored 2 switched from
            ' eCFMPerft2 to eLPSPerM2 then reads back as Value(eCFMPerft2) = 2 / 5.07999 ≈ 0.39.
            eBaseUnits = Val
        End Set
    End Property
    '//////////////////////////////////////////////////////////////////////////
    <Xml.Serialization.XmlIgnore()> _
    Public Property MetricOutUnits() As eVolPerTimePerAreaUnits
        Get
            Return eMetricOutUnits
        End Get
        Set(ByVal Val As eVolPerTimePerAreaUnits)
            ' Only changes which unit metric display converts to; dValue is left as it was.
            eMetricOutUnits = Val
        End Set
    End Property
    '//////////////////////////////////////////////////////////////////////////
    <Xml.Serialization.XmlIgnore()> _
    Public Property EnglishOutUnits() As eVolPerTimePerAreaUnits
        Get
            Return eEnglishOutUnits
        End Get
        Set(ByVal Val As eVolPerTimePerAreaUnits)
            eEnglishOutUnits = Val
        End Set
    End Property
    '//////////////////////////////////////////////////////////////////////////
    Overrides Function OutString(ByVal bDisplayMetric As Boolean, ByRef strUnits As String) As String
        ' Unlike ValueDisplayUnits, this takes its metric or English choice from bDisplayMetric
        ' rather than the shared flag. It returns the formatted number and passes the unit label
        ' back through the ByRef strUnits.
        Dim strVal As String
        If bDisplayMetric Then
            ' The ".00" format keeps two decimals and has no digit placeholder before the point,
            ' so 0.5 becomes ".50" and 12.3456 becomes "12.35".
            strVal = Format(Value(eMetricOutUnits), strMetricOutFormat)
        Else
            strVal = Format(Value(eEnglishOutUnits), strEnglishOutFormat)
        End If
        strUnits = DisplayUnits(bDisplayMetric)
        Return strVal
    End Function
    '//////////////////////////////////////////////////////////////////////////
    Overrides Function DisplayUnits() As String
        ' Forwards to the flagged overload, using the shared DisplayUnitsMetric setting as the
        ' flag.
        Return DisplayUnits(clsUnits.DisplayUnitsMetric)
    End Function
    '//////////////////////////////////////////////////////////////////////////
    Overrides Function DisplayUnits(ByVal bDisplayMetric As Boolean) As String
        ' Both labels are fixed strings chosen only by the flag; they do not follow
        ' eMetricOutUnits or eEnglishOutUnits.
        If bDisplayMetric Then
            Return "l/s-m2"
        Else
            Return "cfm/ft2"
        End If
    End Function
    '//////////////////////////////////////////////////////////////////////////
    Public Shared Function Convert(ByVal dVal As Double, ByVal eInUnits As eVolPerTimePerAreaUnits, ByVal eOutUnits As eVolPerTimeUnits) As Double
        ' Equal codes return the number unchanged. The two parameters have different enum types,
        ' so the test compares their underlying numbers.
        If eInUnits = eOutUnits Then
            Return dVal
        End If

        ' Any unequal pair is decided by the input code alone. An eCFMPerft2 input is multiplied
        ' by 5.07999 and every other input is divided by it, so 2 becomes 10.15998 one way and
        ' 10.15998 becomes 2 the other way.
        If eInUnits = eVolPerTimePerAreaUnits.eCFMPerft2 Then
            dVal *= 5.07999
        Else
            dVal /= 5.07999
        End If
        Return dVal
    End Function
    '//////////////////////////////////////////////////////////////////////////
    Overloads Sub CopyTo(ByRef cUnit As clsVolumePerTimePerAreaUnits)
        ' MyBase.CopyTo runs first for the inherited members. The three unit fields are then
        ' written straight into cUnit's private fields, which VB allows between instances of the
        ' same class, so cUnit must already be an instance.
        MyBase.CopyTo(CType(cUnit, clsUnits))
        cUnit.eBaseUnits = eBaseUnits
        cUnit.eMetricOutUnits = eMetricOutUnits
        cUnit.eEnglishOutUnits = eEnglishOutUnits
    End Sub

End Class

' *****************************************************************************
' * class that stores differnt sets of units and convertion values fo 
' *****************************************************************************
Public Class clsEnergyUnits
    Inherits clsUnits

    ''' <summary>
    ''' Uses the same three-field layout as the other classes, typed eEnergyUnits; the base unit
    ''' defaults to eBtu.
    ''' </summary>
    Dim eBaseUnits, eMetricOutUnits, eEnglishOutUnits As eEnergyUnits

    Public Sub New()
        Init(eEnergyUnits.eBtu, 0.0)
    End Sub

    Public Sub New(ByVal Units As eEnergyUnits, ByVal dVal As Double)
        Init(Units, dVal)
    End Sub
    '//////////////////////////////////////////////////////////////////////////
    <Xml.Serialization.XmlIgnore()> _
    Public Property Units() As eEnergyUnits
        Get
            Return eBaseUnits
        End Get
        Set(ByVal Val As eEnergyUnits)
            ' No conversion happens here: a stored 100 whose Units changes from eBtu to eWHr then
            ' reads back as Value(eBtu) = 100 / 0.29307 ≈ 341.22.
            eBaseUnits = Val
        End Set
    End Property
    '//////////////////////////////////////////////////////////////////////////
    Default Public Overloads Property Value(ByVal eConvUnits As eEnergyUnits) As Double
        Get
            ' Routes through the energy Convert; an equal pair, or any pair with no case there,
            ' comes back unchanged.
            Return Convert(dValue, eBaseUnits, eConvUnits)
        End Get
        Set(ByVal Value As Double)
            ' With base eBtu, assigning Value(eWHr) = 29.307 stores 29.307 / 0.29307 = 100.
            dValue = Convert(Value, eConvUnits, eBaseUnits)
        End Set
    End Property
    '//////////////////////////////////////////////////////////////////////////
    Sub Init(ByVal Units As eEnergyUnits, ByVal dVal As Double)
        ' The unindexed Value from clsUnits stores dVal without a Convert call. The output units
        ' are set through their properties here, which write the same fields as the direct
        ' assignments used in the other classes.
        Value = dVal
        eBaseUnits = Units
        MetricOutUnits = eEnergyUnits.eWHr
        EnglishOutUnits = eEnergyUnits.eBtu
        strMetricOutFormat = ".00"
        strEnglishOutFormat = ".00"
    End Sub
    '//////////////////////////////////////////////////////////////////////////
    <Xml.Serialization.XmlIgnore()> _
    Public Overrides Property ValueDisplayUnits() As Double
        Get
            ' With the default units and the flag set to metric, a stored 1000 in eBtu reads as
            ' 1000 × 0.29307 = 293.07 in eWHr.
            If DisplayUnitsMetric Then
                Return Convert(dValue, eBaseUnits, eMetricOutUnits)
            Else
                Return Convert(dValue, eBaseUnits, eEnglishOutUnits)
            End If
        End Get
        Set(ByVal Val As Double)
            If DisplayUnitsMetric Then
                ' The number typed in the displayed unit is converted back into the base unit, so
                ' dValue never holds a display-unit figure.
                dValue = Convert(Val, eMetricOutUnits, eBaseUnits)
            Else
                dValue = Convert(Val, eEnglishOutUnits, eBaseUnits)
            End If
        End Set
    End Property
    '//////////////////////////////////////////////////////////////////////////
    <Xml.Serialization.XmlIgnore()> _
    Public Property MetricOutUnits() As eEnergyUnits
        Get
            Return eMetricOutUnits
        End Get
        Set(ByVal Val As eEnergyUnits)
            eMetricOutUnits = Val
        End Set
    End Property
    '//////////////////////////////////////////////////////////////////////////
    <Xml.Serialization.XmlIgnore()> _
    Public Property EnglishOutUnits() As eEnergyUnits
        Get
            Return eEnglishOutUnits
        End Get
        Set(ByVal Val As eEnergyUnits)
            eEnglishOutUnits = Val
        End Set
    End Property
    '//////////////////////////////////////////////////////////////////////////
    Overrides Function OutString(ByVal bDisplayMetric As Boolean, ByRef strUnits As String) As String
        Dim strVal As String
        If bDisplayMetric Then
            strVal = Format(Value(eMetricOutUnits), strMetricOutFormat)
        Else
            ' Reads the EnglishOutUnits property rather than the field; it returns the same code.
            strVal = Format(Value(EnglishOutUnits), strEnglishOutFormat)
        End If
        strUnits = DisplayUnits(bDisplayMetric)
        Return strVal
    End Function
    '//////////////////////////////////////////////////////////////////////////
    Overrides Function DisplayUnits() As String
        Return DisplayUnits(clsUnits.DisplayUnitsMetric)
    End Function
    '//////////////////////////////////////////////////////////////////////////
    Overrides Function DisplayUnits(ByVal bDisplayMetric As Boolean) As String
        ' The metric label is the fixed "W". The English label follows eEnglishOutUnits, and any
        ' code not listed falls back to an empty string.
        If bDisplayMetric Then
            Return "W"
        Else
            If eEnglishOutUnits = eEnergyUnits.eBtu Then
                Return "Btu"
            ElseIf eEnglishOutUnits = eEnergyUnits.eWHr Then
                Return "WHr"
            ElseIf eEnglishOutUnits = eEnergyUnits.eHpHr Then
                Return "HpHr"
            ElseIf eEnglishOutUnits = eEnergyUnits.eTherm Then
                Return "Therm"
            Else
                Return ""
            End If
        End If
    End Function
    '//////////////////////////////////////////////////////////////////////////
    Public Shared Function Convert(ByVal dVal As Double, ByVal eInUnits As eEnergyUnits, ByVal eOutUnits As eEnergyUnits) As Double
        ' A nested Select picks the factor by input unit, then by output unit. Any pair with no
        ' case, including the same unit on both sides, falls through and returns dVal unchanged.
        ' Each direction uses the reciprocal of the opposite factor; for example, eBtu to eHpHr
        ' uses × 0.000393013… and eHpHr to eBtu uses × 2544.443…, so a round trip returns the
        ' starting number up to rounding.
        Select Case eInUnits
            Case eEnergyUnits.eBtu
                Select Case eOutUnits
                    Case eEnergyUnits.eWHr
                        dVal *= 0.29307
                    Case eEnergyUnits.eHpHr
                        dVal *= 0.0003930132761164007
                    Case eEnergyUnits.eTherm
                        dVal /= 100000.0
                End Select
            Case eEnergyUnits.eWHr
                Select Case eOutUnits
                    Case eEnergyUnits.eBtu
                        dVal /= 0.29307
                    Case eEnergyUnits.eTherm
                        ' The eTherm factors are the eBtu ones scaled by 100000: 0.29307 × 100000
                        ' = 29307, and 0.000393013… × 100000 gives the 39.3013… used for eTherm to
                        ' eHpHr.
                        dVal /= 29307
                    Case eEnergyUnits.eHpHr
                        dVal /= 745.7
                End Select
            Case eEnergyUnits.eHpHr
                Select Case eOutUnits
                    Case eEnergyUnits.eBtu
                        dVal *= 2544.443307059747
                    Case eEnergyUnits.eWHr
                        dVal *= 745.7
                    Case eEnergyUnits.eTherm
                        dVal *= 0.02544443307059747
                End Select
            Case eEnergyUnits.eTherm
                Select Case eOutUnits
                    Case eEnergyUnits.eBtu
                        dVal *= 100000.0
                    Case eEnergyUnits.eWHr
                        dVal *= 29307.0
                    Case eEnergyUnits.eHpHr
                        dVal *= 39.30132761164007
                End Select
        End Select

        Return dVal
    End Function
    '//////////////////////////////////////////////////////////////////////////
    Overloads Sub CopyTo(ByRef cUnit As clsEnergyUnits)
        ' Copies the inherited state through the base method, then the three unit codes, so the
        ' target converts exactly as the source does.
        MyBase.CopyTo(CType(cUnit, clsUnits))
        cUnit.eBaseUnits = eBaseUnits
        cUnit.eMetricOutUnits = eMetricOutUnits
        cUnit.eEnglishOutUnits = eEnglishOutUnits
    End Sub

End Class
'=*************************************************************************
'* storage for Energy Per Area Units and conversions factors
'*************************************************************************
Public Class clsEnergyPerAreaUnits
    Inherits clsUnits

    ''' <summary>
    ''' Holds the base and output codes for energy per area. eTonPFT2 has Convert cases but no
    ''' display label.
    ''' </summary>
    Dim eBaseUnits, eMetricOutUnits, eEnglishOutUnits As eEnergyPerAreaUnits

    Public Sub New()
        Init(eEnergyPerAreaUnits.eBTUHPFt2, 0.0)
    End Sub

    Public Sub New(ByVal Units As eEnergyPerAreaUnits, ByVal dVal As Double)
        Init(Units, dVal)
    End Sub
    '//////////////////////////////////////////////////////////////////////////
    Sub Init(ByVal Units As eEnergyPerAreaUnits, ByVal dVal As Double)
        ' dVal goes in through the inherited unindexed Value with no conversion. Init then resets
        ' the output units to eWPM2 and eBTUHPFt2 and both formats to ".00".
        Value = dVal
        eBaseUnits = Units
        eMetricOutUnits = eEnergyPerAreaUnits.eWPM2
        eEnglishOutUnits = eEnergyPerAreaUnits.eBTUHPFt2
        strMetricOutFormat = ".00"
        strEnglishOutFormat = ".00"
    End Sub
    '//////////////////////////////////////////////////////////////////////////
    Default Public Overloads Property Value(ByVal eConvUnits As eEnergyPerAreaUnits) As Double
        Get
            ' With base eBTUHPFt2, a stored 10 read as Value(eWPM2) gives 10 × 3.155 = 31.55.
            Return Convert(dValue, eBaseUnits, eConvUnits)
        End Get
        Set(ByVal Value As Double)
            ' The reverse of the getter: assigning 31.55 through Value(eWPM2) on that same base
            ' stores 31.55 / 3.155 = 10.
            dValue = Convert(Value, eConvUnits, eBaseUnits)
        End Set
    End Property
    '//////////////////////////////////////////////////////////////////////////
    <Xml.Serialization.XmlIgnore()> _
    Public Overrides Property ValueDisplayUnits() As Double
        Get
            ' The shared flag picks eMetricOutUnits or eEnglishOutUnits; Convert then turns the
            ' base-unit number into that unit.
            If DisplayUnitsMetric Then
                Return Convert(dValue, eBaseUnits, eMetricOutUnits)
            Else
                Return Convert(dValue, eBaseUnits, eEnglishOutUnits)
            End If
        End Get
        Set(ByVal Val As Double)
            If DisplayUnitsMetric Then
                dValue = Convert(Val, eMetricOutUnits, eBaseUnits)
            Else
                dValue = Convert(Val, eEnglishOutUnits, eBaseUnits)
            End If
        End Set
    End Property
    '//////////////////////////////////////////////////////////////////////////
    <Xml.Serialization.XmlIgnore()> _
    Public Property Units() As eEnergyPerAreaUnits
        Get
            Return eBaseUnits
        End Get
        Set(ByVal Val As eEnergyPerAreaUnits)
            ' Relabels the stored number only; a value entered as eBTUHPFt2 and then relabelled
            ' eWPM2 reads back 3.155 times smaller through Value(eBTUHPFt2).
            eBaseUnits = Val
        End Set
    End Property
    '//////////////////////////////////////////////////////////////////////////
    <Xml.Serialization.XmlIgnore()> _
    Public Property EnglishOutUnits() As eEnergyPerAreaUnits
        Get
            Return eEnglishOutUnits
        End Get
        Set(ByVal Val As eEnergyPerAreaUnits)
            eEnglishOutUnits = Val
        End Set
    End Property
    '//////////////////////////////////////////////////////////////////////////
    <Xml.Serialization.XmlIgnore()> _
    Public Property MetricOutUnits() As eEnergyPerAreaUnits
        Get
            Return eMetricOutUnits
        End Get
        Set(ByVal Val As eEnergyPerAreaUnits)
            eMetricOutUnits = Val
        End Set
    End Property
    '//////////////////////////////////////////////////////////////////////////
    Overrides Function OutString(ByVal bDisplayMetric As Boolean, ByRef strUnits As String) As String
        Dim strVal As String
        If bDisplayMetric Then
            strVal = Format(Value(eMetricOutUnits), strMetricOutFormat)
        Else
            strVal = Format(Value(eEnglishOutUnits), strEnglishOutFormat)
        End If
        ' The label is looked up from the same bDisplayMetric used for the number, so the pair
        ' always agree on metric or English.
        strUnits = DisplayUnits(bDisplayMetric)
        Return strVal
    End Function
    '//////////////////////////////////////////////////////////////////////////
    Overrides Function DisplayUnits() As String
        Return DisplayUnits(clsUnits.DisplayUnitsMetric)
    End Function
    '//////////////////////////////////////////////////////////////////////////
    Overrides Function DisplayUnits(ByVal bDisplayMetric As Boolean) As String
        ' Only eWPM2 has a metric label, and only eBTUHPFt2 and eWPFt2 have English labels. Any
        ' other output unit, eTonPFT2 included, reaches the final empty-string return.
        If bDisplayMetric Then
            If eMetricOutUnits = eEnergyPerAreaUnits.eWPM2 Then
                Return "W/m²"
            End If
        Else
            If eEnglishOutUnits = eEnergyPerAreaUnits.eBTUHPFt2 Then
                Return "BtuH/ft²"
            ElseIf eEnglishOutUnits = eEnergyPerAreaUnits.eWPFt2 Then
                Return "W/ft²"
            End If
        End If
        Return ""
    End Function
    '//////////////////////////////////////////////////////////////////////////
    Public Shared Function Convert(ByVal dVal As Double, ByVal eInUnits As eEnergyPerAreaUnits, ByVal eOutUnits As eEnergyPerAreaUnits) As Double
        ' The factors are reciprocal pairs and are chained from one another: 12000 × 0.2931 =
        ' 3517.2 for the eTonPFT2/eWPFt2 step and 12000 × 3.155 = 37860 for eTonPFT2/eWPM2.
        ' Same-unit or unlisted pairs fall through unchanged.
        Select Case eInUnits
            Case eEnergyPerAreaUnits.eBTUHPFt2
                Select Case eOutUnits
                    Case eEnergyPerAreaUnits.eWPM2
                        dVal *= 3.155
                    Case eEnergyPerAreaUnits.eWPFt2
                        dVal *= 0.2931
                    Case eEnergyPerAreaUnits.eTonPFT2
                        ' For example, 24000 in eBTUHPFt2 becomes 24000 / 12000 = 2 in eTonPFT2.
                        dVal /= 12000.0
                End Select
            Case eEnergyPerAreaUnits.eWPFt2
                Select Case eOutUnits
                    Case eEnergyPerAreaUnits.eBTUHPFt2
                        dVal /= 0.2931
                    Case eEnergyPerAreaUnits.eWPM2
                        ' Dividing by 0.092903 turns 1 in eWPFt2 into about 10.764 in eWPM2; the
                        ' reverse case below multiplies by the same number.
                        dVal /= 0.092903
                    Case eEnergyPerAreaUnits.eTonPFT2
                        dVal /= 3517.2000000000003
                End Select
            Case eEnergyPerAreaUnits.eWPM2
                Select Case eOutUnits
                    Case eEnergyPerAreaUnits.eBTUHPFt2
                        dVal /= 3.155
                    Case eEnergyPerAreaUnits.eWPFt2
                        dVal *= 0.092903
                    Case eEnergyPerAreaUnits.eTonPFT2
                        dVal /= 37860.0
                End Select
            Case eEnergyPerAreaUnits.eTonPFT2
                Select Case eOutUnits
                    Case eEnergyPerAreaUnits.eBTUHPFt2
                        dVal *= 12000.0
                    Case eEnergyPerAreaUnits.eWPM2
                        dVal *= 37860.0
                    Case eEnergyPerAreaUnits.eWPFt2
                        dVal *= 3517.2000000000003
                End Select
        End Select
        Return dVal
    End Function
    '//////////////////////////////////////////////////////////////////////////
    Overloads Sub CopyTo(ByRef cUnit As clsEnergyPerAreaUnits)
        ' The base CopyTo handles the inherited members; the unit codes are then copied field by
        ' field into the existing cUnit.
        MyBase.CopyTo(CType(cUnit, clsUnits))
        cUnit.eBaseUnits = eBaseUnits
        cUnit.eMetricOutUnits = eMetricOutUnits
        cUnit.eEnglishOutUnits = eEnglishOutUnits
    End Sub

End Class
'=*************************************************************************
'* storage for Enthaply Units and conversion factors
'*************************************************************************
Public Class clsEnthalpyUnits
    Inherits clsUnits


    ''' <summary>
    ''' Holds codes of the eEnthaplyUnits enum, whose name is used as it stands. Every conversion
    ''' casts these codes to eEnergyUnits.
    ''' </summary>
    Dim eBaseUnits, eMetricOutUnits, eEnglishOutUnits As eEnthaplyUnits

    Public Sub New()
        Init(eEnthaplyUnits.eBtuPerLb, 0.0)
    End Sub

    Public Sub New(ByVal Units As eEnthaplyUnits, ByVal dVal As Double)
        Init(Units, dVal)
    End Sub
    '//////////////////////////////////////////////////////////////////////////
    Default Public Overloads Property Value(ByVal eConvUnits As eEnthaplyUnits) As Double
        Get
            ' Both codes are cast to eEnergyUnits, which keeps their underlying numbers, so
            ' Convert's eBtu and eWHr tests match enthalpy codes by number only.
            Return Convert(dValue, CType(eBaseUnits, eEnergyUnits), CType(eConvUnits, eEnergyUnits))
        End Get
        Set(ByVal Value As Double)
            dValue = Convert(Value, CType(eConvUnits, eEnergyUnits), CType(eBaseUnits, eEnergyUnits))
        End Set
    End Property
    '//////////////////////////////////////////////////////////////////////////
    Sub Init(ByVal Units As eEnthaplyUnits, ByVal dVal As Double)
        ' dVal is stored through the inherited unindexed Value without conversion. Init then
        ' resets the output units to ekJperKg and eBtuPerLb.
        Value = dVal
        eBaseUnits = Units
        MetricOutUnits = eEnthaplyUnits.ekJperKg
        EnglishOutUnits = eEnthaplyUnits.eBtuPerLb
        strMetricOutFormat = ".00"
        strEnglishOutFormat = ".00"
    End Sub
    '//////////////////////////////////////////////////////////////////////////
    <Xml.Serialization.XmlIgnore()> _
    Public Property Units() As eEnthaplyUnits
        Get
            Return eBaseUnits
        End Get
        Set(ByVal Val As eEnthaplyUnits)
            ' Changing the base code does not rescale dValue; later reads convert from the new
            ' code.
            eBaseUnits = Val
        End Set
    End Property
    '//////////////////////////////////////////////////////////////////////////
    <Xml.Serialization.XmlIgnore()> _
    Public Overrides Property ValueDisplayUnits() As Double
        Get
            If DisplayUnitsMetric Then
                ' Same casting as the indexer: the chosen output code is passed to Convert as an
                ' eEnergyUnits number.
                Return Convert(dValue, CType(eBaseUnits, eEnergyUnits), CType(eMetricOutUnits, eEnergyUnits))
            Else
                Return Convert(dValue, CType(eBaseUnits, eEnergyUnits), CType(eEnglishOutUnits, eEnergyUnits))
            End If
        End Get
        Set(ByVal Val As Double)
            If DisplayUnitsMetric Then
                dValue = Convert(Val, CType(eMetricOutUnits, eEnergyUnits), CType(eBaseUnits, eEnergyUnits))
            Else
                dValue = Convert(Val, CType(eEnglishOutUnits, eEnergyUnits), CType(eBaseUnits, eEnergyUnits))
            End If
        End Set
    End Property
    '//////////////////////////////////////////////////////////////////////////
    <Xml.Serialization.XmlIgnore()> _
    Public Property MetricOutUnits() As eEnthaplyUnits
        Get
            Return eMetricOutUnits
        End Get
        Set(ByVal Val As eEnthaplyUnits)
            eMetricOutUnits = Val
        End Set
    End Property
    '//////////////////////////////////////////////////////////////////////////
    <Xml.Serialization.XmlIgnore()> _
    Public Property EnglishOutUnits() As eEnthaplyUnits
        Get
            Return eEnglishOutUnits
        End Get
        Set(ByVal Val As eEnthaplyUnits)
            eEnglishOutUnits = Val
        End Set
    End Property
    '//////////////////////////////////////////////////////////////////////////
    Overrides Function OutString(ByVal bDisplayMetric As Boolean, ByRef strUnits As String) As String
        Dim strVal As String
        If bDisplayMetric Then
            strVal = Format(Value(eMetricOutUnits), strMetricOutFormat)
        Else
            strVal = Format(Value(EnglishOutUnits), strEnglishOutFormat)
        End If
        ' The label depends only on bDisplayMetric, while the number depends on eMetricOutUnits or
        ' EnglishOutUnits.
        strUnits = DisplayUnits(bDisplayMetric)
        Return strVal
    End Function
    '//////////////////////////////////////////////////////////////////////////
    Overrides Function DisplayUnits() As String
        Return DisplayUnits(clsUnits.DisplayUnitsMetric)
    End Function
    '//////////////////////////////////////////////////////////////////////////
    Overrides Function DisplayUnits(ByVal bDisplayMetric As Boolean) As String
        If bDisplayMetric Then
            ' Fixed strings; these labels do not look at the output-unit fields.
            Return "J/G"
        Else
            Return "Btu/Lb"
        End If
    End Function
    '//////////////////////////////////////////////////////////////////////////
    Public Shared Function Convert(ByVal dVal As Double, ByVal eInUnits As eEnergyUnits, ByVal eOutUnits As eEnergyUnits) As Double

        ' Only two cases change the number. Input eBtu with output eWHr multiplies by 2.326, so 10
        ' becomes 23.26. Any input other than eBtu with output eBtu divides by 2.326. Every other
        ' pair, including eBtu to eBtu, returns dVal as given.
        If eInUnits = eEnergyUnits.eBtu Then
            If eOutUnits = eEnergyUnits.eWHr Then
                dVal *= 2.326
            End If
        Else
            If eOutUnits = eEnergyUnits.eBtu Then
                dVal /= 2.326
            End If
        End If

        Return dVal
    End Function
    '//////////////////////////////////////////////////////////////////////////
    Overloads Sub CopyTo(ByRef cUnit As clsEnthalpyUnits)
        ' Inherited members first, then the three codes, so the copy keeps the source's base unit
        ' and output choices.
        MyBase.CopyTo(CType(cUnit, clsUnits))
        cUnit.eBaseUnits = eBaseUnits
        cUnit.eMetricOutUnits = eMetricOutUnits
        cUnit.eEnglishOutUnits = eEnglishOutUnits
    End Sub
End Class
'=*************************************************************************
'* storage for R Units and conversion factors
'*************************************************************************
Public Class clsRUnits
    Inherits clsUnits
    ''' <summary>
    ''' R-value codes; the default base is eoFFt2HrPerBtu and the metric output is eoKM2HrPerW.
    ''' </summary>
    Dim eBaseUnits, eMetricOutUnits, eEnglishOutUnits As eRUnits

    ' *  constructors
    Public Sub New()
        Init(eRUnits.eoFFt2HrPerBtu, 0.0)
    End Sub

    Public Sub New(ByVal Units As eRUnits, ByVal dVal As Double)
        Init(Units, dVal)
    End Sub
    '//////////////////////////////////////////////////////////////////////////
    Sub Init(ByVal Units As eRUnits, ByVal dVal As Double)
        ' The metric field is set directly and the English one through its property; both writes
        ' end up in the fields.
        Value = dVal
        eBaseUnits = Units
        eMetricOutUnits = eRUnits.eoKM2HrPerW
        EnglishOutUnits = eRUnits.eoFFt2HrPerBtu
        strMetricOutFormat = ".00"
        strEnglishOutFormat = ".00"
    End Sub
    '//////////////////////////////////////////////////////////////////////////
    Default Public Overloads Property Value(ByVal eConvUnits As eRUnits) As Double
        Get
            Return Convert(dValue, eBaseUnits, eConvUnits)
        End Get
        Set(ByVal Value As Double)
            ' The assigned number is read as being in eConvUnits and is stored converted into the
            ' base unit.
            dValue = Convert(Value, eConvUnits, eBaseUnits)
        End Set
    End Property
    '//////////////////////////////////////////////////////////////////////////
    <Xml.Serialization.XmlIgnore()> _
    Public Property Units() As eRUnits
        Get
            Return eBaseUnits
        End Get
        Set(ByVal Val As eRUnits)
            ' Relabels without converting: a stored 10 relabelled from eoFFt2HrPerBtu to
            ' eoKM2HrPerW reads as 56.78 through Value(eoFFt2HrPerBtu).
            eBaseUnits = Val
        End Set
    End Property
    '//////////////////////////////////////////////////////////////////////////
    <Xml.Serialization.XmlIgnore()> _
    Public Property MetricOutUnits() As eRUnits
        Get
            Return eMetricOutUnits
        End Get
        Set(ByVal Val As eRUnits)
            eMetricOutUnits = Val
        End Set
    End Property
    '//////////////////////////////////////////////////////////////////////////
    <Xml.Serialization.XmlIgnore()> _
    Public Property EnglishOutUnits() As eRUnits
        Get
            Return eEnglishOutUnits
        End Get
        Set(ByVal Val As eRUnits)
            eEnglishOutUnits = Val
        End Set
    End Property
    '//////////////////////////////////////////////////////////////////////////
    <Xml.Serialization.XmlIgnore()> _
    Public Overrides Property ValueDisplayUnits() As Double
        Get
            ' Converts from the base unit into whichever output unit the shared flag selects.
            If DisplayUnitsMetric Then
                Return Convert(dValue, eBaseUnits, eMetricOutUnits)
            Else
                Return Convert(dValue, eBaseUnits, eEnglishOutUnits)
            End If
        End Get
        Set(ByVal Val As Double)
            If DisplayUnitsMetric Then
                dValue = Convert(Val, eMetricOutUnits, eBaseUnits)
            Else
                dValue = Convert(Val, eEnglishOutUnits, eBaseUnits)
            End If
        End Set
    End Property
    '//////////////////////////////////////////////////////////////////////////
    Overrides Function OutString(ByVal bDisplayMetric As Boolean, ByRef strUnits As String) As String
        Dim strVal As String
        If bDisplayMetric Then
            ' Format uses the metric or English format string that Init set to ".00", matching the
            ' branch taken.
            strVal = Format(Value(eMetricOutUnits), strMetricOutFormat)
        Else
            strVal = Format(Value(EnglishOutUnits), strEnglishOutFormat)
        End If
        strUnits = DisplayUnits(bDisplayMetric)
        Return strVal
    End Function
    '//////////////////////////////////////////////////////////////////////////
    Overrides Function DisplayUnits() As String
        Return DisplayUnits(clsUnits.DisplayUnitsMetric)
    End Function
    '//////////////////////////////////////////////////////////////////////////
    Overrides Function DisplayUnits(ByVal bDisplayMetric As Boolean) As String
        ' Both labels are fixed and chosen only by the flag.
        If bDisplayMetric Then
            Return "°m²K/w"
        Else
            Return "hft²°F/Btu"
        End If
    End Function
    Public Shared Function Convert(ByVal dVal As Double, ByVal eInUnits As eRUnits, ByVal eOutUnits As eRUnits) As Double
        ' Only the two cross pairs change the number, and their factors are reciprocals (5.678 ×
        ' 0.176118… ≈ 1). So 10 in eoFFt2HrPerBtu becomes about 1.761 in eoKM2HrPerW and returns
        ' to 10. Any other pair is returned unchanged.
        Select Case eInUnits
            Case eRUnits.eoFFt2HrPerBtu
                If eOutUnits = eRUnits.eoKM2HrPerW Then
                    dVal *= 0.17611835153222966
                End If
            Case eRUnits.eoKM2HrPerW
                If eOutUnits = eRUnits.eoFFt2HrPerBtu Then
                    dVal *= 5.678
                End If
        End Select
        Return dVal
    End Function
    '//////////////////////////////////////////////////////////////////////////
    Overloads Sub CopyTo(ByRef cUnit As clsRUnits)
        ' Copies the inherited state, then the unit codes, into an existing cUnit.
        MyBase.CopyTo(CType(cUnit, clsUnits))
        cUnit.eBaseUnits = eBaseUnits
        cUnit.eMetricOutUnits = eMetricOutUnits
        cUnit.eEnglishOutUnits = eEnglishOutUnits
    End Sub

End Class
'=*************************************************************************
'* storage for Units and Values
'*************************************************************************
Public Class clsUUnits
    Inherits clsUnits

    ''' <summary>
    ''' eEnglishOutUnits is typed eUUnits but is read and written through EnglishOutUnits as
    ''' eQAreaUnits, so it holds whatever number the eQAreaUnits member carries.
    ''' </summary>
    Dim eBaseUnits, eMetricOutUnits, eEnglishOutUnits As eUUnits

    Public Sub New()
        Init(eUUnits.eBtuPerHrFt2oF, 0.0)
    End Sub

    Public Sub New(ByVal Units As eUUnits, ByVal dVal As Double)
        Init(Units, dVal)
    End Sub
    '//////////////////////////////////////////////////////////////////////////
    Public Sub Init(ByVal Units As eUUnits, ByVal dVal As Double)
        ' Besides the units and formats, Init sets the inherited dLowRange and dHighRange to 0 and
        ' 1.2. These limits are in the base unit, and Validate converts them before comparing.
        Value = dVal
        eBaseUnits = Units
        eMetricOutUnits = eUUnits.eWPerHrM2oK
        ' EnglishOutUnits takes an eQAreaUnits code and stores it cast to eUUnits. Convert then
        ' matches it against eUUnits members by its underlying number.
        EnglishOutUnits = eQAreaUnits.eBtuPerHrFt2
        dHighRange = 1.2
        dLowRange = 0.0
        strMetricOutFormat = ".00"
        strEnglishOutFormat = ".00"
    End Sub
    '//////////////////////////////////////////////////////////////////////////
    Default Public Overloads Property Value(ByVal eConvUnits As eUUnits) As Double
        Get
            ' Skips Convert when the requested unit equals Units. Convert returns an equal pair
            ' unchanged anyway, so both paths give the same result.
            If eConvUnits <> Me.Units Then
                Return Convert(dValue, eBaseUnits, eConvUnits)
            Else
                Return dValue
            End If
        End Get

        Set(ByVal Value As Double)
            ' With base eBtuPerHrFt2oF, assigning Value(eWPerHrM2oK) = 5.678 stores 5.678 ×
            ' 0.17611835… ≈ 1.0.
            dValue = Convert(Value, eConvUnits, eBaseUnits)
        End Set
    End Property
    '//////////////////////////////////////////////////////////////////////////
    <Xml.Serialization.XmlIgnore()> _
    Public Overrides Property ValueDisplayUnits() As Double
        Get
            ' In the English branch, the target is the number that came from eQAreaUnits, so it
            ' converts only if that number equals eWPerHrM2oK or eBtuPerHrFt2oF.
            If DisplayUnitsMetric Then
                Return Convert(dValue, eBaseUnits, eMetricOutUnits)
            Else
                Return Convert(dValue, eBaseUnits, eEnglishOutUnits)
            End If
        End Get
        Set(ByVal Val As Double)
            If DisplayUnitsMetric Then
                dValue = Convert(Val, eMetricOutUnits, eBaseUnits)
            Else
                dValue = Convert(Val, eEnglishOutUnits, eBaseUnits)
            End If
        End Set
    End Property
    '//////////////////////////////////////////////////////////////////////////
    <Xml.Serialization.XmlIgnore()> _
    Public Property Units() As eUUnits
        Get
            Return eBaseUnits
        End Get
        Set(ByVal Val As eUUnits)
            ' Relabels dValue; neither the value nor dLowRange and dHighRange are converted to the
            ' new unit.
            eBaseUnits = Val
        End Set
    End Property
    '//////////////////////////////////////////////////////////////////////////
    <Xml.Serialization.XmlIgnore()> _
    Public Property MetricOutUnits() As eUUnits
        Get
            Return eMetricOutUnits
        End Get
        Set(ByVal Val As eUUnits)
            eMetricOutUnits = Val
        End Set
    End Property
    '//////////////////////////////////////////////////////////////////////////
    <Xml.Serialization.XmlIgnore()> _
    Public Property EnglishOutUnits() As eQAreaUnits
        Get
            ' Converts the stored eUUnits number back to eQAreaUnits for callers; the underlying
            ' number is unchanged both ways.
            Return CType(eEnglishOutUnits, eQAreaUnits)
        End Get
        Set(ByVal Val As eQAreaUnits)
            eEnglishOutUnits = CType(Val, eUUnits)
        End Set
    End Property
    '//////////////////////////////////////////////////////////////////////////
    Overrides Function OutString(ByVal bDisplayMetric As Boolean, ByRef strUnits As String) As String
        Dim strVal As String
        If bDisplayMetric Then
            strVal = Format(Value(eMetricOutUnits), strMetricOutFormat)
        Else
            ' EnglishOutUnits is cast back to eUUnits so that the indexer can be called, which
            ' restores the number Init stored.
            strVal = Format(Value(CType(EnglishOutUnits, eUUnits)), strEnglishOutFormat)
        End If
        strUnits = DisplayUnits(bDisplayMetric)
        Return strVal
    End Function
    '//////////////////////////////////////////////////////////////////////////
    Overrides Function DisplayUnits() As String
        Return DisplayUnits(clsUnits.DisplayUnitsMetric)
    End Function
    '//////////////////////////////////////////////////////////////////////////
    Overrides Function DisplayUnits(ByVal bDisplayMetric As Boolean) As String
        If bDisplayMetric Then
            ' Fixed labels chosen only by bDisplayMetric.
            Return "W/hr-m²K"
        Else
            Return "BtuH/ft²°F"
        End If
    End Function
    '//////////////////////////////////////////////////////////////////////////
    Public Shared Function Convert(ByVal dVal As Double, ByVal eInUnits As eUUnits, ByVal eOutUnits As eUUnits) As Double
        ' Uses 5.678 in one direction and its reciprocal 0.176118… in the other, so 0.2 in
        ' eBtuPerHrFt2oF becomes 1.1356 in eWPerHrM2oK. Any other pair is returned unchanged.
        Select Case eInUnits
            Case eUUnits.eBtuPerHrFt2oF
                If eOutUnits = eUUnits.eWPerHrM2oK Then
                    dVal *= 5.678
                End If
            Case eUUnits.eWPerHrM2oK
                If eOutUnits = eUUnits.eBtuPerHrFt2oF Then
                    dVal *= 0.17611835153222966
                End If
        End Select
        Return dVal
    End Function
    '//////////////////////////////////////////////////////////////////////////
    Overloads Sub CopyTo(ByRef cUnit As clsUUnits)
        ' Copies inherited members through the base method, then the unit codes; eEnglishOutUnits
        ' goes across with its cast number intact.
        MyBase.CopyTo(CType(cUnit, clsUnits))
        cUnit.eBaseUnits = eBaseUnits
        cUnit.eMetricOutUnits = eMetricOutUnits
        cUnit.eEnglishOutUnits = eEnglishOutUnits
    End Sub
    '//////////////////////////////////////////////////////////////////////////
    Overloads Overrides Function Validate(ByVal strVal As String) As Boolean
        ' The shared flag picks the unit the typed text is checked in, so the text is taken to be
        ' in the metric or English unit now on display.
        If DisplayUnitsMetric Then
            Return Validate(strVal, eUUnits.eWPerHrM2oK)
        Else
            Return Validate(strVal, eUUnits.eBtuPerHrFt2oF)
        End If
    End Function
    '//////////////////////////////////////////////////////////////////////////
    Overloads Function Validate(ByVal strVal As String, ByVal eUnits As eUUnits) As Boolean
        Dim bDecimalFound As Boolean = False
        Dim i As Integer
        Dim dMin, dMax As Double

        ' Scans the characters 1-based through Mid$: "-" is allowed only at position 1, "." at
        ' most once anywhere, and anything else must be a digit. A Nothing string throws at
        ' strVal.Length, while an empty string, a lone "-" or a lone "." passes the scan.
        For i = 1 To strVal.Length
            If Mid$(strVal, i, 1) = "-" Then
                If i > 1 Then Return False
            ElseIf Mid$(strVal, i, 1) = "." Then
                If bDecimalFound Then Return False
                bDecimalFound = True
            ElseIf Not Char.IsDigit(CType(Mid$(strVal, i, 1), Char)) Then
                Return False
            End If
        Next

        ' Val turns text that passed the scan into a number; an empty string, "-" or "." yields 0,
        ' which then goes through the range test.
        Dim dVal As Double = Val(strVal)
        ' The limits are held in the base unit and converted into eUnits so they can be compared
        ' with the typed number. With base eBtuPerHrFt2oF and a metric check, 0 to 1.2 becomes 0
        ' to 6.8136, so "3.5" passes and "-1" or "7" fails.
        dMin = Convert(dLowRange, eBaseUnits, eUnits)
        dMax = Convert(dHighRange, eBaseUnits, eUnits)
        ' Both ends are inclusive, so a value exactly at the converted high limit, such as 1.2 in
        ' English units, is accepted.
        If dVal >= dMin And dVal <= dMax Then
            Return True
        Else
            Return False
        End If
    End Function
End Class
