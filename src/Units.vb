''' <summary>
''' Manage pressure unit conversion
''' </summary>
Public Class clsPressureUnits
    Inherits clsUnits

#Region "   Private Data Members"
    ''' <summary>
    ''' Units that dValue is stored in. Each Value getter and ValueDisplayUnits getter converts from
    ''' these units, and each setter converts into them before storing.
    ''' </summary>
    Private eBaseUnits As ePressureUnits
    ''' <summary>
    ''' Target units for the metric display path, read by ValueDisplayUnits, OutString and
    ''' DisplayUnits. eEnglishOutUnits plays the same role when the shared display flag selects
    ''' English units.
    ''' </summary>
    Private eMetricOutUnits As ePressureUnits
    Private eEnglishOutUnits As ePressureUnits
#End Region

#Region "   Constructor"

    ''' <summary>
    ''' Constructor
    ''' </summary>
    Sub New()
        ' Starts at zero in inches of water gauge. Init sets the display units and formats.
        Init(ePressureUnits.eInWG, 0)
    End Sub

    ''' <summary>
    ''' Constructor
    ''' </summary>
    Sub New(ByVal Units As ePressureUnits, ByVal dVal As Double)
        Init(Units, dVal)
    End Sub

    ''' <summary>
    ''' Initialize unit class
    ''' </summary>
    Public Sub Init(ByVal Units As ePressureUnits, ByVal dVal As Double)
        ' dVal is assigned as given, without a call to Convert, so it is taken to be in Units. The
        ' display defaults are Pa for metric and psi for English, both with two decimals.
        Me.Value = dVal
        eBaseUnits = Units
        Me.eMetricOutUnits = ePressureUnits.ePa
        Me.EnglishOutUnits = ePressureUnits.ePSI

        ' Both formats give two decimals, so a display value of 249 comes out as "249.00".
        Me.strMetricOutFormat = ".00"
        Me.strEnglishOutFormat = ".00"

    End Sub

#End Region

#Region "   Get/Set"

    ''' <summary>
    ''' Assign and Retrieve pressure value in new units
    ''' </summary> 
    Default Public Overloads Property Value(ByVal eConvUnits As ePressureUnits) As Double
        Get
            ' Converts the stored value on each read, from the base units to the units asked for.
            ' With dValue 2 in inWG, Value(ePa) returns 2 * 249 = 498.
            Return Convert(Me.dValue, eBaseUnits, eConvUnits)
        End Get
        Set(ByVal Value As Double)
            ' The incoming number is taken to be in eConvUnits and is stored in base units. With
            ' base inWG, setting Value(ePSI) = 1 stores 6895 / 249 ≈ 27.69.
            Me.dValue = Convert(Value, eConvUnits, eBaseUnits)
        End Set
    End Property

    ''' <summary>
    ''' Get/Set value in display units
    ''' </summary>
    ''' <returns>value in current display units</returns>
    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Overrides Property ValueDisplayUnits() As Double
        Get
            ' DisplayUnitsMetric is a shared flag, so flipping it changes the reading of every
            ' instance at once. For example, 1 inWG reads 249 when metric (Pa) and about 0.0361
            ' when English (psi).
            If clsUnits.DisplayUnitsMetric Then
                Return Me.Convert(Me.dValue, eBaseUnits, Me.eMetricOutUnits)
            Else
                Return Me.Convert(Me.dValue, eBaseUnits, Me.eEnglishOutUnits)
            End If
        End Get
        Set(ByVal Value As Double)
            ' The assigned number is read as being in whichever display unit the shared flag
            ' selects now. Set the flag before assigning, or the wrong factor is applied.
            If clsUnits.DisplayUnitsMetric Then
                Me.dValue = Me.Convert(Value, Me.eMetricOutUnits, eBaseUnits)
            Else
                Me.dValue = Me.Convert(Value, Me.eEnglishOutUnits, eBaseUnits)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Get/Set current units 
    ''' </summary>
    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property Units() As ePressureUnits
        Get
            Return eBaseUnits
        End Get
        Set(ByVal Value As ePressureUnits)
            ' Only the label changes; dValue is not converted. A stored 2 in inWG becomes 2 Pa
            ' after setting Units to ePa. To keep the physical quantity, assign through
            ' Value(newUnits) instead.
            eBaseUnits = Value
        End Set
    End Property

    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property MetricOutUnits() As ePressureUnits
        Get
            Return eMetricOutUnits
        End Get
        Set(ByVal Value As ePressureUnits)
            ' Changing the out units affects only display and formatting; the stored value and
            ' base units stay as they are.
            eMetricOutUnits = Value
        End Set
    End Property
    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property EnglishOutUnits() As ePressureUnits
        Get
            Return eEnglishOutUnits
        End Get
        Set(ByVal Value As ePressureUnits)
            eEnglishOutUnits = Value
        End Set
    End Property
#End Region

#Region "   Public Methods "

    ''' <summary>
    ''' Return value string and units based on display flag
    ''' </summary>
    Public Overrides Function OutString(ByVal bDisplayMetric As Boolean, ByRef strUnits As String) As String
        ' Starts empty, so an out unit with no matching branch below yields an empty value string.
        Dim strVal As String = ""

        If bDisplayMetric Then
            ' Pa and kPa format the same way. The branches only limit output to these two units,
            ' and likewise inWG and psi on the English side.
            If Me.eMetricOutUnits = ePressureUnits.ePa Then
                strVal = Format$(Me.Value(Me.eMetricOutUnits), Me.strMetricOutFormat)
            ElseIf Me.eMetricOutUnits = ePressureUnits.ekPa Then
                strVal = Format$(Me.Value(Me.eMetricOutUnits), Me.strMetricOutFormat)
            End If
        Else
            If Me.eEnglishOutUnits = ePressureUnits.eInWG Then
                strVal = Format$(Me.Value(Me.EnglishOutUnits), Me.strEnglishOutFormat)
            ElseIf Me.eEnglishOutUnits = ePressureUnits.ePSI Then
                strVal = Format$(Me.Value(Me.EnglishOutUnits), Me.strEnglishOutFormat)
            End If
        End If
        ' strUnits is a ByRef output filled after the value is formatted. It follows the
        ' bDisplayMetric argument, not the shared flag, so the label always matches the value
        ' returned.
        strUnits = Me.DisplayUnits(bDisplayMetric)
        Return strVal

    End Function


    ''' <summary>
    ''' Get String Display Units
    ''' </summary>
    Public Overrides Function DisplayUnits() As String
        ' Uses the shared DisplayUnitsMetric flag, so the label follows the current global display
        ' mode.
        Return DisplayUnits(DisplayUnitsMetric)
    End Function

    ''' <summary>
    ''' Get Display Units
    ''' </summary>
    Public Overrides Function DisplayUnits(ByVal bDisplayMetric As Boolean) As String
        ' Returns the label for the chosen system's out unit. A pairing not listed here, such as
        ' metric set to an English unit, falls through to "".
        If bDisplayMetric Then
            If Me.eMetricOutUnits = ePressureUnits.ePa Then
                Return "Pa"
            ElseIf Me.eMetricOutUnits = ePressureUnits.ekPa Then
                Return "kPa"

            End If
        Else
            If Me.eEnglishOutUnits = ePressureUnits.eInWG Then
                Return "inWg"
            ElseIf Me.eEnglishOutUnits = ePressureUnits.ePSI Then
                Return "psi"
            End If
        End If
        Return ""
    End Function

    ''' <summary>
    ''' Convert Input Units value to Output Units value
    ''' </summary>
    Public Overloads Shared Function Convert(ByVal dVal As Double, ByVal eInUnits As ePressureUnits, ByVal eOutUnits As ePressureUnits) As Double
        ' Nested Select on input, then output units. Any pair not listed, including the same unit
        ' in and out, falls through and returns dVal unchanged.
        Select Case eInUnits
            Case ePressureUnits.eInWG
                Select Case eOutUnits
                    Case ePressureUnits.ePSI
                        ' Goes through pascals: inWG to Pa (×249), then Pa to psi (÷6895). So 1
                        ' inWG ≈ 0.0361 psi.
                        dVal = dVal * 249
                        dVal = dVal / 6895
                    Case ePressureUnits.ekPa
                        ' 249 Pa divided by 1000 gives the kPa factor. For example, 10 inWG = 2.49
                        ' kPa.
                        dVal = dVal * 0.249
                    Case ePressureUnits.ePa
                        dVal = dVal * 249
                End Select
            Case ePressureUnits.ePSI
                Select Case eOutUnits
                    Case ePressureUnits.eInWG
                        ' The reverse route through pascals: 1 psi = 6895 / 249 ≈ 27.69 inWG.
                        dVal = dVal * 6895
                        dVal = dVal / 249
                    Case ePressureUnits.ekPa
                        ' 6895 Pa divided by 1000 gives the kPa factor: 2 psi = 13.79 kPa.
                        dVal = dVal * 6.895
                    Case ePressureUnits.ePa
                        dVal = dVal * 6895
                End Select
            Case ePressureUnits.ekPa
                Select Case eOutUnits
                    Case ePressureUnits.eInWG
                        ' Dividing by the same 0.249 keeps it the exact inverse of the inWG to kPa
                        ' branch: 1 kPa ≈ 4.016 inWG.
                        dVal = dVal / 0.249
                    Case ePressureUnits.ePSI
                        ' Converts kPa to Pa, then Pa to psi: 1 kPa ≈ 0.145 psi.
                        dVal = dVal * 1000
                        dVal = dVal / 6895
                    Case ePressureUnits.ePa
                        dVal = dVal * 1000
                End Select
            Case ePressureUnits.ePa
                Select Case eOutUnits
                    Case ePressureUnits.eInWG
                        ' The Pa branches divide by the same constants the other branches multiply
                        ' by. A round trip such as Pa to inWG to Pa returns the start value, up to
                        ' floating-point rounding.
                        dVal = dVal / 249
                    Case ePressureUnits.ePSI
                        dVal = dVal / 6895
                    Case ePressureUnits.ekPa
                        dVal = dVal / 1000
                End Select
        End Select
        Return dVal
    End Function

    Sub CopyTo(ByRef cUnit As clsPressureUnits)
        ' The base copy runs first for the members it owns. The three unit fields are then copied
        ' so the target converts and labels the same way. cUnit must already exist.
        MyBase.CopyTo(cUnit)
        cUnit.eBaseUnits = Me.eBaseUnits
        cUnit.eMetricOutUnits = Me.eMetricOutUnits
        cUnit.eEnglishOutUnits = Me.eEnglishOutUnits
    End Sub
#End Region

End Class


''' <summary>
''' Manage temperature range unit conversion
''' </summary>
Public Class clsTempRangeUnits
    Inherits clsUnits

#Region "   Private Data Members"
    ''' <summary>
    ''' These fields hold units for a temperature difference, not an absolute temperature.
    ''' Conversions between them scale the value without any offset.
    ''' </summary>
    Private eBaseUnits As eTempRangeUnits
    Private eMetricOutUnits As eTempRangeUnits
    Private eEnglishOutUnits As eTempRangeUnits
#End Region

#Region "   Constructor"

    ''' <summary>
    ''' Constructor
    ''' </summary>
    Sub New()
        ' Default is a zero-degree range in Fahrenheit. The eTempUnits value is cast to the range
        ' enum inside Init.
        Init(eTempUnits.eoF, 0)
    End Sub

    ''' <summary>
    ''' Constructor
    ''' </summary>
    Sub New(ByVal Units As eTempUnits, ByVal dVal As Double)
        Init(Units, dVal)
    End Sub

    ''' <summary>
    ''' Initialize unit class
    ''' </summary>
    Public Sub Init(ByVal Units As eTempUnits, ByVal dVal As Double)
        Me.Value = dVal
        ' Init takes the absolute-temperature enum and casts it by underlying value. The display
        ' defaults are °C for metric and °F for English.
        eBaseUnits = CType(Units, eTempRangeUnits)
        eMetricOutUnits = eTempRangeUnits.eoC
        EnglishOutUnits = eTempRangeUnits.eoF

        strMetricOutFormat = ".00"
        Me.strEnglishOutFormat = ".00"
    End Sub

#End Region

#Region "   Get/Set"

    ''' <summary>
    ''' Get/Set temp range value in new units
    ''' </summary>
    Default Public Overloads Property Value(ByVal eConvUnits As eTempRangeUnits) As Double
        Get
            ' Both units are cast to eTempUnits because the shared range Convert takes that type.
            ' With a base of F, 18 read as C gives 0.5555 × 18 = 9.999.
            Return Convert(Me.dValue, CType(eBaseUnits, eTempUnits), CType(eConvUnits, eTempUnits))
        End Get
        Set(ByVal Value As Double)
            Me.dValue = Convert(Value, CType(eConvUnits, eTempUnits), CType(eBaseUnits, eTempUnits))
        End Set
    End Property


    ''' <summary>
    ''' Get/Set value in displayed units
    ''' </summary>
    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Overrides Property ValueDisplayUnits() As Double
        Get
            ' Follows the shared metric flag the same way the other unit classes do. The
            ' difference is converted by scaling only.
            If clsUnits.DisplayUnitsMetric Then
                Return Me.Convert(Me.dValue, CType(eBaseUnits, eTempUnits), CType(eMetricOutUnits, eTempUnits))
            Else
                Return Me.Convert(Me.dValue, CType(eBaseUnits, eTempUnits), CType(eEnglishOutUnits, eTempUnits))
            End If
        End Get
        Set(ByVal Value As Double)
            If clsUnits.DisplayUnitsMetric Then
                Me.dValue = Me.Convert(Value, CType(Me.eMetricOutUnits, eTempUnits), CType(eBaseUnits, eTempUnits))
            Else
                Me.dValue = Me.Convert(Value, CType(Me.eEnglishOutUnits, eTempUnits), CType(eBaseUnits, eTempUnits))
            End If
        End Set
    End Property

    ''' <summary>
    ''' Get/Set current units
    ''' </summary>
    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property Units() As eTempRangeUnits
        Get
            Return eBaseUnits
        End Get
        Set(ByVal Value As eTempRangeUnits)
            ' Only the label changes; the stored number is not rescaled.
            eBaseUnits = Value
        End Set
    End Property
    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property MetricOutUnits() As eTempRangeUnits
        Get
            Return eMetricOutUnits
        End Get
        Set(ByVal Value As eTempRangeUnits)
            eMetricOutUnits = Value
        End Set
    End Property
    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property EnglishOutUnits() As eTempRangeUnits
        Get
            Return eEnglishOutUnits
        End Get
        Set(ByVal Value As eTempRangeUnits)
            eEnglishOutUnits = Value
        End Set
    End Property
#End Region

#Region "   Public Methods"
    ''' <summary>
    ''' Returns string of current value
    ''' </summary>
    Public Overrides Function OutString(ByVal bDisplayMetric As Boolean, ByRef strUnits As String) As String
        Dim strVal As String

        ' The label is set before formatting. It depends only on the argument, not on the shared
        ' flag.
        strUnits = Me.DisplayUnits(bDisplayMetric)
        If bDisplayMetric Then
            ' Formats the range in the chosen out unit with two decimals. A 10 °C range in English
            ' mode prints "18.00".
            strVal = Format$(Me.Value(eMetricOutUnits), Me.strMetricOutFormat)
        Else
            strVal = Format$(Me.Value(EnglishOutUnits), strEnglishOutFormat)
        End If
        Return strVal
    End Function

    ''' <summary>
    ''' Get String of Display Units
    ''' </summary> 
    Public Overrides Function DisplayUnits() As String
        Return DisplayUnits(DisplayUnitsMetric)
    End Function

    ''' <summary>
    ''' Get String of Display Units 
    ''' </summary>
    Public Overrides Function DisplayUnits(ByVal bDisplayMetric As Boolean) As String
        ' Only two labels exist here. A metric out unit other than C shows "°F", and an English
        ' out unit other than F shows "°C", so the label never comes back empty.
        If bDisplayMetric Then
            If Me.eMetricOutUnits = eTempRangeUnits.eoC Then
                Return "°C"
            Else
                Return "°F"
            End If
        Else
            If Me.EnglishOutUnits = eTempRangeUnits.eoF Then
                Return "°F"
            Else
                Return "°C"
            End If
        End If
    End Function

    ''' <summary>
    ''' Convert input value to output value
    ''' </summary>
    Public Overloads Shared Function Convert(ByVal dVal As Double, ByVal eInUnits As eTempUnits, ByVal eOutUnits As eTempUnits) As Double
        ' Converts a temperature difference, so there is no 32-degree offset: 10 °C of range is 18
        ' °F of range. Kelvin is not listed, so any pair involving it, and same-unit pairs, return
        ' dVal unchanged.
        Select Case eInUnits
            Case eTempUnits.eoF
                Select Case eOutUnits
                    Case eTempUnits.eoC
                        ' 0.5555 is slightly below 5/9, so F to C to F does not quite return the
                        ' start value. 18 becomes 9.999, which converts back to 17.9982.
                        dVal = 0.5555 * dVal
                End Select
            Case eTempUnits.eoC
                Select Case eOutUnits
                    Case eTempUnits.eoF
                        dVal = 1.8 * dVal
                End Select
        End Select
        Return dVal
    End Function

    Sub CopyTo(ByRef cUnit As clsTempRangeUnits)
        ' Copies the base members first, then the three range unit fields. The target then labels
        ' and converts in the same way.
        MyBase.CopyTo(cUnit)
        cUnit.eBaseUnits = Me.eBaseUnits
        cUnit.eMetricOutUnits = Me.eMetricOutUnits
        cUnit.eEnglishOutUnits = Me.eEnglishOutUnits
    End Sub
#End Region

End Class

''' <summary>
''' Manage tempurature unit conversion
''' </summary>
Public Class clsTempUnits
    Inherits clsUnits

#Region "   Private Data Members"
    ''' <summary>
    ''' Units of the stored absolute temperature and of the two display paths. Values here include
    ''' the offset between scales, unlike the range class.
    ''' </summary>
    Private eBaseUnits As eTempUnits
    Private eMetricOutUnits As eTempUnits
    Private eEnglishOutUnits As eTempUnits
    Private eUnits As eTempUnits
#End Region

#Region "   Constructor"

    ''' <summary>
    ''' Constructor
    ''' </summary> 
    Sub New()
        ' Default is 0 °F. The display defaults set in Init are °C for metric and °F for English.
        Init(eTempUnits.eoF, 0)
    End Sub

    ''' <summary>
    ''' Constructor
    ''' </summary>
    Sub New(ByVal Units As eTempUnits, ByVal dVal As Double)
        Init(Units, dVal)
    End Sub

    ''' <summary>
    ''' Initialize unit class
    ''' </summary>
    Public Sub Init(ByVal Units As eTempUnits, ByVal dVal As Double)
        ' dVal is assigned without conversion, so it is read as being in Units.
        Me.Value = dVal
        eBaseUnits = Units
        eMetricOutUnits = eTempUnits.eoC
        EnglishOutUnits = eTempUnits.eoF

        Me.strMetricOutFormat = ".00"
        Me.strEnglishOutFormat = ".00"
    End Sub

#End Region

#Region "   Get/Set"

    ''' <summary>
    ''' Get/Set temp value in new units
    ''' </summary>
    Default Public Overloads Property Value(ByVal eConvUnits As eTempUnits) As Double
        Get
            ' Converts on each read, including the offset. With dValue 212 in F, Value(eoC)
            ' returns 0.5555 × 180 = 99.99.
            Return Convert(Me.dValue, eBaseUnits, eConvUnits)
        End Get

        Set(ByVal Value As Double)
            ' The input is read as being in eConvUnits. With base C, setting Value(eoK) = 300
            ' stores 300 − 273.15 = 26.85.
            Me.dValue = Convert(Value, eConvUnits, eBaseUnits)
        End Set
    End Property


    ''' <summary>
    ''' Get/Set value in display units
    ''' </summary>
    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Overrides Property ValueDisplayUnits() As Double
        Get
            ' Uses the shared metric flag. A stored 32 °F reads 0 in metric mode with the default
            ' °C out unit.
            If clsUnits.DisplayUnitsMetric Then
                Return Me.Convert(Me.dValue, Me.eBaseUnits, Me.eMetricOutUnits)
            Else
                Return Me.Convert(Me.dValue, Me.eBaseUnits, Me.eEnglishOutUnits)
            End If
        End Get
        Set(ByVal Value As Double)
            If clsUnits.DisplayUnitsMetric Then
                Me.dValue = Me.Convert(Value, Me.eMetricOutUnits, Me.eBaseUnits)
            Else
                Me.dValue = Me.Convert(Value, Me.eEnglishOutUnits, Me.eBaseUnits)

            End If
        End Set
    End Property

    ''' <summary>
    ''' Get/Set current units
    ''' </summary>
    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property Units() As eTempUnits
        Get
            Return eBaseUnits
        End Get
        Set(ByVal Value As eTempUnits)
            ' Changes only the unit the stored number is read in. 100 stored as C becomes 100 F,
            ' not 212.
            eBaseUnits = Value
        End Set
    End Property
    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property MetricOutUnits() As eTempUnits
        Get
            Return eMetricOutUnits
        End Get
        Set(ByVal Value As eTempUnits)
            eMetricOutUnits = Value
        End Set
    End Property
    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property EnglishOutUnits() As eTempUnits
        Get
            Return eEnglishOutUnits
        End Get
        Set(ByVal Value As eTempUnits)
            eEnglishOutUnits = Value
        End Set
    End Property
#End Region

#Region "   Public Methods"
    ''' <summary>
    ''' Returns string of current value
    ''' </summary>
    Public Overrides Function OutString(ByVal bDisplayMetric As Boolean, ByRef strUnits As String) As String
        Dim strVal As String

        ' The label comes first and follows the argument. The value is formatted in the matching
        ' out unit with two decimals.
        strUnits = Me.DisplayUnits(bDisplayMetric)
        If bDisplayMetric Then
            strVal = Format$(Me.Value(Me.eMetricOutUnits), Me.strMetricOutFormat)
        Else
            strVal = Format$(Me.Value(Me.EnglishOutUnits), Me.strEnglishOutFormat)
        End If
        Return strVal
    End Function

    ''' <summary>
    ''' Get String of Display Units
    ''' </summary>
    Public Overrides Function DisplayUnits() As String
        Return DisplayUnits(DisplayUnitsMetric)
    End Function

    ''' <summary>
    ''' Get String of Display Units
    ''' </summary>
    Public Overrides Function DisplayUnits(ByVal bDisplayMetric As Boolean) As String
        ' Metric mode labels C and K. English mode labels only F, and anything else returns "".
        If bDisplayMetric Then
            If Me.eMetricOutUnits = eTempUnits.eoC Then
                Return "°C"
            ElseIf Me.eMetricOutUnits = eTempUnits.eoK Then
                Return "°K"
            End If

        Else
            If Me.EnglishOutUnits = eTempUnits.eoF Then
                Return "°F"
            End If
        End If
        Return ""
    End Function

    ''' <summary>
    ''' Convert input value to output value
    ''' </summary>
    Public Overloads Shared Function Convert(ByVal dVal As Double, ByVal eInUnits As eTempUnits, ByVal eOutUnits As eTempUnits) As Double
        ' Absolute temperature conversion. Going from F, subtract 32 before scaling; going to F,
        ' scale and then add 32. Same-unit pairs fall through unchanged.
        Select Case eInUnits
            Case eTempUnits.eoF
                Select Case eOutUnits
                    Case eTempUnits.eoC
                        ' 0.5555 is just below 5/9, so 212 °F gives 99.99 °C rather than 100.
                        dVal = (0.5555 * (dVal - 32))
                    Case eTempUnits.eoK
                        ' Converts to Celsius first and then adds 273.15. So 32 °F gives exactly
                        ' 273.15 K.
                        dVal = (273.15 + 0.5555 * (dVal - 32))
                End Select
            Case eTempUnits.eoC
                Select Case eOutUnits
                    Case eTempUnits.eoF
                        ' 100 °C → 1.8 × 100 + 32 = 212 °F.
                        dVal = 1.8 * (dVal) + 32
                    Case eTempUnits.eoK
                        dVal = dVal + 273.15
                End Select
            Case eTempUnits.eoK
                Select Case eOutUnits
                    Case eTempUnits.eoF
                        ' Removes the Kelvin offset first: 373.15 K → 1.8 × 100 + 32 = 212 °F.
                        dVal = 1.8 * (dVal - 273.15) + 32
                    Case eTempUnits.eoC
                        ' 300 K → 26.85 °C.
                        dVal = dVal - 273.15
                End Select
        End Select
        Return dVal
    End Function

    Sub CopyTo(ByRef cUnit As clsTempUnits)
        ' Copies the base members, then the three unit fields, so the target converts between the
        ' same scales.
        MyBase.CopyTo(cUnit)
        cUnit.eBaseUnits = Me.eBaseUnits
        cUnit.eMetricOutUnits = Me.eMetricOutUnits
        cUnit.eEnglishOutUnits = Me.eEnglishOutUnits
    End Sub
#End Region

End Class

''' <summary>
''' Manage force unit conversion
''' </summary>
Public Class clsForceUnits
    Inherits clsUnits

#Region "   Private Data Members"
    ''' <summary>
    ''' Units of the stored force and of the two display paths. Only lb·ft/s² and kg·m/s² have
    ''' conversions.
    ''' </summary>
    Private eBaseUnits As eForceUnits
    Private eMetricOutUnits As eForceUnits
    Private eEnglishOutUnits As eForceUnits

#End Region

#Region "   Constructor"

    ''' <summary>
    ''' Constructor
    ''' </summary>
    Sub New()
        ' Default is zero in the English force unit. Init sets five-decimal formats for both
        ' systems.
        Init(eForceUnits.eLbFtPerS2, 0)
    End Sub

    ''' <summary>
    ''' Constructor
    ''' </summary> 
    Sub New(ByVal Units As eForceUnits, ByVal dVal As Double)
        Init(Units, dVal)
    End Sub

    ''' <summary>
    ''' Initialize unit class
    ''' </summary>
    Public Sub Init(ByVal Units As eForceUnits, ByVal dVal As Double)
        ' dVal is assigned as given in Units. The formats keep five decimals, so 4.4482 prints as
        ' "4.44820".
        Me.Value = dVal
        eBaseUnits = Units
        Me.eEnglishOutUnits = eForceUnits.eLbFtPerS2
        Me.eMetricOutUnits = eForceUnits.eKgMPerS2

        Me.strEnglishOutFormat = ".00000"
        Me.strMetricOutFormat = ".00000"
    End Sub

#End Region

#Region "   Get/Set"
    ''' <summary>
    ''' Get/Set force value in new units
    ''' </summary>
    Default Public Overloads Property Value(ByVal eConvUnits As ePressureUnits) As Double
        Get
            ' The requested unit is cast to eForceUnits by underlying value before Convert. With a
            ' base of lb·ft/s², reading the metric unit multiplies by 4.4482.
            Return Me.Convert(Me.dValue, Me.eBaseUnits, CType(eConvUnits, eForceUnits))
        End Get
        Set(ByVal Value As Double)
            Me.dValue = Convert(Value, CType(eConvUnits, eForceUnits), eBaseUnits)
        End Set
    End Property


    ''' <summary>
    ''' Get/Set Display Units Value
    ''' </summary>
    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Overrides Property ValueDisplayUnits() As Double
        Get
            ' Uses the shared metric flag. A stored 10 lb·ft/s² reads 44.482 in metric mode.
            If clsUnits.DisplayUnitsMetric Then
                Return Me.Convert(Me.dValue, Me.eBaseUnits, Me.eMetricOutUnits)
            Else
                Return Me.Convert(Me.dValue, Me.eBaseUnits, Me.eEnglishOutUnits)
            End If
        End Get
        Set(ByVal Value As Double)
            If clsUnits.DisplayUnitsMetric Then
                Me.dValue = Me.Convert(Value, Me.eMetricOutUnits, Me.eBaseUnits)
            Else
                Me.dValue = Me.Convert(Value, Me.eEnglishOutUnits, Me.eBaseUnits)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Get/Set current units
    ''' </summary>
    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property Units() As eForceUnits
        Get
            Return eBaseUnits
        End Get
        Set(ByVal Value As eForceUnits)
            eBaseUnits = Value
        End Set
    End Property
    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property EnglishOutUnits() As eForceUnits
        Get
            Return eEnglishOutUnits
        End Get
        Set(ByVal Value As eForceUnits)
            eEnglishOutUnits = Value
        End Set
    End Property
    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property MetricOutUnits() As eForceUnits
        Get
            Return Me.eMetricOutUnits
        End Get
        Set(ByVal Value As eForceUnits)
            eMetricOutUnits = Value
        End Set
    End Property

#End Region

#Region "   Public Methods"
    ''' <summary>
    ''' Returns string of current value
    ''' </summary>
    Public Overrides Function OutString(ByVal bDisplayMetric As Boolean, ByRef strUnits As String) As String
        Dim strVal As String

        If bDisplayMetric Then
            ' The out unit is cast to the indexer's parameter type. The indexer casts it back, so
            ' the same underlying value reaches Convert.
            strVal = Format$(Me.Value(CType(Me.eMetricOutUnits, ePressureUnits)), Me.strMetricOutFormat)
        Else
            strVal = Format$(Me.Value(CType(Me.EnglishOutUnits, ePressureUnits)), Me.strEnglishOutFormat)
        End If
        strUnits = Me.DisplayUnits(bDisplayMetric)
        Return strVal
    End Function

    ''' <summary>
    ''' Get String of Display Units
    ''' </summary>
    Public Overrides Function DisplayUnits() As String
        Return DisplayUnits(DisplayUnitsMetric)
    End Function

    ''' <summary>
    ''' Get String of Display Units
    ''' </summary>
    Public Overrides Function DisplayUnits(ByVal bDisplayMetric As Boolean) As String
        ' Each system has a single label. Any other out unit gives "".
        If bDisplayMetric Then
            If eMetricOutUnits = eForceUnits.eKgMPerS2 Then
                Return "kgm/s²"
            End If
        Else
            If eEnglishOutUnits = eForceUnits.eLbFtPerS2 Then
                Return "lbft/s²"
            End If
        End If
        Return ""
    End Function

    ''' <summary>
    ''' Convert input value to output units
    ''' </summary>
    Public Overloads Shared Function Convert(ByVal dVal As Double, ByVal eInUnits As eForceUnits, ByVal eOutUnits As eForceUnits) As Double
        ' One factor, 4.4482, links the two units. 10 lb·ft/s² → 44.482 kg·m/s², and dividing
        ' brings it back. Same-unit or unlisted pairs return dVal unchanged.
        Select Case eInUnits
            Case eForceUnits.eLbFtPerS2
                Select Case eOutUnits
                    Case eForceUnits.eKgMPerS2
                        dVal = dVal * 4.4482
                End Select
            Case eForceUnits.eKgMPerS2
                Select Case eOutUnits
                    Case eForceUnits.eLbFtPerS2
                        dVal = dVal / 4.4482
                End Select
        End Select
        Return dVal
    End Function

    Sub CopyTo(ByRef cUnit As clsForceUnits)
        ' Copies the base members, then the three unit fields.
        MyBase.CopyTo(cUnit)
        cUnit.eBaseUnits = Me.eBaseUnits
        cUnit.eMetricOutUnits = Me.eMetricOutUnits
        cUnit.eEnglishOutUnits = Me.eEnglishOutUnits
    End Sub

#End Region

End Class


''' <summary>
''' Manage unit mass conversion
''' </summary>
Public Class clsUnitMassUnits
    Inherits clsUnits

#Region "   Private Data Members"
    ''' <summary>
    ''' Stored with the mass enum, while the public members take and return eUnitMassUnits. Each
    ''' crossing casts by underlying value, so the two enums' values must line up.
    ''' </summary>
    Private eBaseUnits As eMassUnits
    Private eMetricOutUnits As eMassUnits
    Private eEnglishOutUnits As eMassUnits

#End Region

#Region "   Constructor"
    ''' <summary>
    ''' Constructor
    ''' </summary> 
    Sub New()
        ' Default is zero in lb/ft². Init casts it to the matching mass enum value.
        Init(eUnitMassUnits.eLbPerFt2, 0)
    End Sub

    ''' <summary>
    ''' Constructor
    ''' </summary>
    Sub New(ByVal Units As eUnitMassUnits, ByVal dVal As Double)
        Init(Units, dVal)
    End Sub

    ''' <summary>
    ''' Initialize unit class
    ''' </summary>
    Public Sub Init(ByVal Units As eUnitMassUnits, ByVal dVal As Double)
        Me.Value = dVal
        ' dVal is assigned as given in Units. Metric displays two decimals and English four.
        Me.eBaseUnits = CType(Units, eMassUnits)
        Me.eMetricOutUnits = eMassUnits.eKg
        Me.eEnglishOutUnits = eMassUnits.eLb

        Me.strMetricOutFormat = ".00"
        Me.strEnglishOutFormat = ".0000"
    End Sub

#End Region

#Region "   Get/Set"
    ''' <summary>
    ''' Get/Set unit mass value in new units
    ''' </summary>
    Default Public Overloads Property Value(ByVal eConvUnits As eUnitMassUnits) As Double
        Get
            ' Casts the requested unit to the mass enum and converts from the base unit. 2 lb/ft²
            ' read in kg/m² gives 9.76.
            Return Me.Convert(Me.dValue, Me.eBaseUnits, CType(eConvUnits, eMassUnits))
        End Get

        Set(ByVal Value As Double)
            Me.dValue = Me.Convert(Value, CType(eConvUnits, eMassUnits), Me.eBaseUnits)
        End Set
    End Property

    ''' <summary>
    ''' Get/Set Display Units Value
    ''' </summary>
    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Overrides Property ValueDisplayUnits() As Double
        Get
            If clsUnits.DisplayUnitsMetric Then
                Return Me.Convert(Me.dValue, Me.eBaseUnits, Me.eMetricOutUnits)
            Else
                Return Me.Convert(Me.dValue, Me.eBaseUnits, Me.eEnglishOutUnits)
            End If
        End Get
        Set(ByVal Value As Double)
            If clsUnits.DisplayUnitsMetric Then
                ' The number is read as being in the current display unit and stored in base
                ' units. With base lb/ft², 4.88 entered in metric mode stores 1.
                Me.dValue = Me.Convert(Value, Me.eMetricOutUnits, Me.eBaseUnits)
            Else
                Me.dValue = Me.Convert(Value, Me.eEnglishOutUnits, Me.eBaseUnits)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Get/Set Current Units
    ''' </summary>
    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property Units() As eUnitMassUnits
        Get
            ' Casts back to the per-area enum for callers. The stored units field keeps the mass
            ' enum.
            Return CType(eBaseUnits, eUnitMassUnits)
        End Get
        Set(ByVal Value As eUnitMassUnits)
            eBaseUnits = CType(Value, eMassUnits)
        End Set
    End Property
    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property MetricOutUnits() As eUnitMassUnits
        Get
            Return CType(eMetricOutUnits, eUnitMassUnits)
        End Get
        Set(ByVal Value As eUnitMassUnits)
            eMetricOutUnits = CType(Value, eMassUnits)
        End Set
    End Property

    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property EnglishOutUnits() As eUnitMassUnits
        Get
            Return CType(eEnglishOutUnits, eUnitMassUnits)
        End Get
        Set(ByVal Value As eUnitMassUnits)
            eEnglishOutUnits = CType(Value, eMassUnits)
        End Set
    End Property

#End Region

#Region "   Public Methods"
    ''' <summary>
    ''' Returns string of current value
    ''' </summary>
    Public Overrides Function OutString(ByVal bDisplayMetric As Boolean, ByRef strUnits As String) As String
        Dim strVal As String

        If bDisplayMetric Then
            ' Both paths hand an eUnitMassUnits to the indexer: the metric path casts the field,
            ' and the English path reads the property, which already returns that type.
            strVal = Format$(Me.Value(CType(Me.eMetricOutUnits, eUnitMassUnits)), Me.strMetricOutFormat)
        Else
            strVal = Format$(Me.Value(Me.EnglishOutUnits), Me.strEnglishOutFormat)
        End If
        strUnits = Me.DisplayUnits(bDisplayMetric)
        Return strVal
    End Function

    ''' <summary>
    ''' Get String of Display Units
    ''' </summary>
    Public Overrides Function DisplayUnits() As String
        Return DisplayUnits(DisplayUnitsMetric)
    End Function

    ''' <summary>
    ''' Get String of Display Units
    ''' </summary>
    Public Overrides Function DisplayUnits(ByVal bDisplayMetric As Boolean) As String
        ' The labels are per-area units even though the stored enum is the plain mass enum.
        If bDisplayMetric Then
            If eMetricOutUnits = eMassUnits.eKg Then
                Return "kg/m²"
            End If
        Else
            If eEnglishOutUnits = eMassUnits.eLb Then
                Return "lb/ft²"
            End If
        End If
        Return ""
    End Function

    ''' <summary>
    ''' Convert Input Units Value to Output Units Value
    ''' </summary>
    Public Overloads Shared Function Convert(ByVal dVal As Double, ByVal eInUnits As eMassUnits, ByVal eOutUnits As eMassUnits) As Double
        ' 4.88 links lb/ft² and kg/m²: 2 lb/ft² → 9.76 kg/m², and dividing reverses it. Same-unit
        ' pairs return dVal unchanged.
        Select Case eInUnits
            Case eMassUnits.eLb
                Select Case eOutUnits
                    Case eMassUnits.eKg
                        dVal = dVal * 4.88
                End Select
            Case eMassUnits.eKg
                Select Case eOutUnits
                    Case eMassUnits.eLb
                        dVal = dVal / 4.88
                End Select
        End Select
        Return dVal
    End Function


    Sub CopyTo(ByRef cUnit As clsUnitMassUnits)
        ' Copies the base members and then the three mass-enum unit fields directly, with no
        ' per-area casts.
        MyBase.CopyTo(cUnit)
        cUnit.eBaseUnits = Me.eBaseUnits
        cUnit.eMetricOutUnits = Me.eMetricOutUnits
        cUnit.eEnglishOutUnits = Me.eEnglishOutUnits
    End Sub

#End Region

End Class

''' <summary>
''' Manager Mass Unit Conversion
''' </summary>
Public Class clsMassUnits
    Inherits clsUnits

#Region "   Private Data Members"
    ''' <summary>
    ''' Units of the stored mass and of the two display paths.
    ''' </summary>
    Private eBaseUnits As eMassUnits
    Private eMetricOutUnits As eMassUnits
    Private eEnglishOutUnits As eMassUnits
#End Region

#Region "   Constructors"
    ''' <summary>
    ''' Constructor
    ''' </summary> 
    Sub New()
        ' Default is zero pounds. Init sets kg for metric display and lb for English display.
        Init(eMassUnits.eLb, 0)
    End Sub

    ''' <summary>
    ''' Constructor
    ''' </summary>
    Sub New(ByVal Units As eMassUnits, ByVal dVal As Double)
        Init(Units, dVal)
    End Sub

    ''' <summary>
    ''' dVal is assigned as given in Units. English shows two decimals and metric four, so 10 lb
    ''' shows in metric as "4.5351".
    ''' </summary>
    Public Sub Init(ByVal Units As eMassUnits, ByVal dVal As Double)
        Me.Value = dVal
        eBaseUnits = Units
        Me.eEnglishOutUnits = eMassUnits.eLb
        Me.eMetricOutUnits = eMassUnits.eKg

        Me.strEnglishOutFormat = ".00"
        Me.strMetricOutFormat = ".0000"
    End Sub

#End Region

#Region "   Get/Set"
    ''' <summary>
    ''' Get/Set mass value in new units
    ''' </summary>
    Default Public Overloads Property Value(ByVal eConvUnits As eMassUnits) As Double
        Get
            ' Converts from base to the requested unit on each read. 10 stored as lb reads
            ' 4.535147 in kg.
            Return Me.Convert(Me.dValue, Me.eBaseUnits, eConvUnits)
        End Get

        Set(ByVal Value As Double)
            Me.dValue = Me.Convert(Value, eConvUnits, Me.eBaseUnits)
        End Set
    End Property

    ''' <summary>
    ''' Get/Set Display Units Value
    ''' </summary>
    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Overrides Property ValueDisplayUnits() As Double
        Get
            If clsUnits.DisplayUnitsMetric Then
                Return Me.Convert(Me.dValue, Me.eBaseUnits, Me.eMetricOutUnits)
            Else
                Return Me.Convert(Me.dValue, eBaseUnits, Me.eEnglishOutUnits)
            End If
        End Get
        Set(ByVal Value As Double)
            ' The input is read in the unit the shared flag selects now. In metric mode with base
            ' lb, assigning 1 stores 1 / 0.4535147 ≈ 2.205.
            If clsUnits.DisplayUnitsMetric Then
                Me.dValue = Me.Convert(Value, Me.eMetricOutUnits, Me.eBaseUnits)
            Else
                Me.dValue = Me.Convert(Value, Me.eEnglishOutUnits, Me.eBaseUnits)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Get/Set Current Units
    ''' </summary>
    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property Units() As eMassUnits
        Get
            Return eBaseUnits
        End Get
        Set(ByVal Value As eMassUnits)
            ' Only reinterprets the stored number: 10 lb becomes 10 kg.
            eBaseUnits = Value
        End Set
    End Property
    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property EnglishOutUnits() As eMassUnits
        Get
            Return eEnglishOutUnits
        End Get
        Set(ByVal Value As eMassUnits)
            eEnglishOutUnits = Value
        End Set
    End Property

    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property MetricOutUnits() As eMassUnits
        Get
            Return eMetricOutUnits
        End Get
        Set(ByVal Value As eMassUnits)
            eMetricOutUnits = Value
        End Set
    End Property
#End Region

#Region "   Public Methods"
    ''' <summary>
    ''' Returns string of current value
    ''' </summary>
    Public Overrides Function OutString(ByVal bDisplayMetric As Boolean, ByRef strUnits As String) As String
        Dim strVal As String

        If bDisplayMetric Then
            strVal = Format$(Me.Value(Me.eMetricOutUnits), Me.strMetricOutFormat)
        Else
            strVal = Format$(Me.Value(Me.EnglishOutUnits), Me.strEnglishOutFormat)
        End If

        strUnits = Me.DisplayUnits(bDisplayMetric)
        Return strVal
    End Function

    ''' <summary>
    ''' Get String of Display Units
    ''' </summary>
    Public Overrides Function DisplayUnits() As String
        Return DisplayUnits(DisplayUnitsMetric)
    End Function

    ''' <summary>
    ''' Get String of Display Units
    ''' </summary>
    Public Overrides Function DisplayUnits(ByVal bDisplayMetric As Boolean) As String
        ' Labels only kg and lb. Other out units give "".
        If bDisplayMetric Then
            If eMetricOutUnits = eMassUnits.eKg Then
                Return "kg"
            End If
        Else
            If eEnglishOutUnits = eMassUnits.eLb Then
                Return "lb"
            End If
        End If
        Return ""
    End Function

    ''' <summary>
    ''' Convert Input Units Value to Output Units Value
    ''' </summary>
    Public Overloads Shared Function Convert(ByVal dVal As Double, ByVal eInUnits As eMassUnits, ByVal eOutUnits As eMassUnits) As Double
        ' 0.4535147 kg per pound. Dividing by it goes the other way, so 1 kg ≈ 2.205 lb. Same-unit
        ' pairs fall through unchanged.
        Select Case eInUnits
            Case eMassUnits.eLb
                Select Case eOutUnits
                    Case eMassUnits.eKg
                        dVal = dVal * 0.4535147
                End Select
            Case eMassUnits.eKg
                Select Case eOutUnits
                    Case eMassUnits.eLb
                        dVal = dVal / 0.4535147
                End Select
        End Select
        Return dVal
    End Function

    Sub CopyTo(ByRef cUnit As clsMassUnits)
        ' Copies the base members, then the three unit fields.
        MyBase.CopyTo(cUnit)
        cUnit.eBaseUnits = Me.eBaseUnits
        cUnit.eMetricOutUnits = Me.eMetricOutUnits
        cUnit.eEnglishOutUnits = Me.eEnglishOutUnits
    End Sub

#End Region

End Class

''' <summary>
''' Class for Cost/volume
''' </summary>
Public Class clsDollarPerVolumeUnits
    Inherits clsUnits

    ''' <summary>
    ''' Volume units of the "per volume" denominator. The stored number is a cost for one of these
    ''' units.
    ''' </summary>
    Private eBaseUnits As eVolumeUnits
    Private eMetricOutUnits As eVolumeUnits
    Private eEnglishOutUnits As eVolumeUnits
    ''' <summary>
    ''' Used here only for its volume label. Init sets its units to match the defaults, and
    ''' DisplayUnits prefixes that label with "$/".
    ''' </summary>
    Private cVolumeUnits As New clsVolumeUnits
    Sub New()
        ' Default is zero cost per cubic foot.
        Init(eVolumeUnits.eFt3, 0)
    End Sub

    Sub New(ByVal Units As eVolumeUnits, ByVal dVal As Double)
        Init(Units, dVal)
    End Sub
    Public Sub Init(ByVal Units As eVolumeUnits, ByVal dVal As Double)

        ' dVal is assigned as given, as a cost per Units. The out units and formats are set on
        ' both this object and cVolumeUnits.
        Me.Value = dVal
        Me.eBaseUnits = Units
        Me.eMetricOutUnits = eVolumeUnits.eM3
        Me.eEnglishOutUnits = eVolumeUnits.eFt3

        ' Keeps the label helper in step with the initial units. The Units and out-unit setters
        ' below do not touch cVolumeUnits, so its label reflects what Init set.
        cVolumeUnits.Units = Units
        cVolumeUnits.MetricOutUnits = eVolumeUnits.eM3
        cVolumeUnits.EnglishOutUnits = eVolumeUnits.eFt3

        Me.strMetricOutFormat = ".00"
        Me.strEnglishOutFormat = ".00"

    End Sub
#Region "   Get/Sets"

    ''' <summary>
    ''' Get/Set cost per volume value in new units
    ''' </summary>
    Default Public Overloads Property Value(ByVal eConvUnits As eVolumeUnits) As Double
        Get
            ' Uses the inverse volume conversion below. The cost per unit grows when the unit
            ' grows.
            Return Me.Convert(Me.dValue, Me.eBaseUnits, eConvUnits)
        End Get
        Set(ByVal Value As Double)
            Me.dValue = Me.Convert(Value, eConvUnits, Me.eBaseUnits)
        End Set
    End Property

    ''' <summary>
    ''' Get/Set value in display units
    ''' </summary>
    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Overrides Property ValueDisplayUnits() As Double
        Get
            ' Uses the shared metric flag to pick m³ or ft³ as the denominator, then applies the
            ' inverse conversion.
            If clsUnits.DisplayUnitsMetric Then
                Return Me.Convert(Me.dValue, Me.eBaseUnits, eMetricOutUnits)
            Else
                Return Me.Convert(Me.dValue, Me.eBaseUnits, Me.eEnglishOutUnits)
            End If
        End Get
        Set(ByVal Value As Double)
            If clsUnits.DisplayUnitsMetric Then
                Me.dValue = Me.Convert(Value, Me.eMetricOutUnits, Me.eBaseUnits)
            Else
                Me.dValue = Me.Convert(Value, Me.eEnglishOutUnits, Me.eBaseUnits)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Get/Set current units
    ''' </summary>
    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property Units() As eVolumeUnits
        Get
            Return eBaseUnits
        End Get
        Set(ByVal Value As eVolumeUnits)
            ' Only relabels the stored cost; the number is not rescaled.
            eBaseUnits = Value
        End Set
    End Property
    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property MetricOutUnits() As eVolumeUnits
        Get
            Return eMetricOutUnits
        End Get
        Set(ByVal Value As eVolumeUnits)
            eMetricOutUnits = Value
        End Set
    End Property
    <System.Xml.Serialization.XmlIgnoreAttribute()> _
    Public Property EnglishOutUnits() As eVolumeUnits
        Get
            Return eEnglishOutUnits
        End Get
        Set(ByVal Value As eVolumeUnits)
            eEnglishOutUnits = Value
        End Set
    End Property

#End Region

#Region "   Public Methods"

    ''' <summary>
    ''' Get selected display units
    ''' </summary>
    ''' <returns>String of current display units</returns> 
    Public Overrides Function DisplayUnits() As String
        Return DisplayUnits(DisplayUnitsMetric)
    End Function

    ''' <summary>
    ''' Get Display Units
    ''' </summary>
    Public Overrides Function DisplayUnits(ByVal bDisplayMetric As Boolean) As String
        ' The label is "$/" plus the volume label for the chosen system. It takes the argument,
        ' not the shared flag.
        Return "$/" & cVolumeUnits.DisplayUnits(bDisplayMetric)
    End Function

    ''' <summary>
    ''' Returns value of current value based on display flag
    ''' </summary>
    Public Overrides Function OutString(ByVal bDisplayMetric As Boolean, ByRef strUnits As String) As String
        Dim strVal As String

        If bDisplayMetric Then
            ' Formats the cost per out unit with two decimals. The label is built afterwards from
            ' the same argument.
            strVal = Format$(Me.Value(Me.eMetricOutUnits), Me.strMetricOutFormat)
        Else
            strVal = Format$(Me.Value(Me.eEnglishOutUnits), Me.strEnglishOutFormat)
        End If
        strUnits = Me.DisplayUnits(bDisplayMetric)
        Return strVal
    End Function

    ''' <summary>
    ''' Convert input value to output value
    ''' </summary>
    Public Overloads Function Convert(ByVal dVal As Double, ByVal eInUnits As eVolumeUnits, ByVal eOutUnits As eVolumeUnits) As Double
        ' Cost per volume is the inverse of volume. Converting 1 in-unit to out-units gives the
        ' factor, and the cost is divided by it. If that call returned 0.5, a cost of 10 would
        ' become 20.
        dVal = dVal / clsVolumeUnits.Convert(1, eInUnits, eOutUnits)
        Return dVal
    End Function

    Sub CopyTo(ByRef cUnit As clsVolumeUnits)
        ' Copies the base members, then sets the target's units through its public properties.
        MyBase.CopyTo(cUnit)
        cUnit.Units = Me.eBaseUnits
        cUnit.MetricOutUnits = Me.eMetricOutUnits
        cUnit.EnglishOutUnits = Me.eEnglishOutUnits
    End Sub

#End Region

End Class
