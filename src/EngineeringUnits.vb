Imports System.Xml.Serialization

#Region " Enumerations "

#Region " Area and flow units "

''' <summary>
''' Members of every enum here are numbered 0, 1, 2 and so on in listed order, and 0 is also
''' what an unset field holds. Add new members at the end so any value kept as a number keeps
''' its meaning.
''' </summary>
Public Enum eAreaPerQUnits
    eFt2PerTon
    eM2PerTon
End Enum

Public Enum eAreaUnits
    eFt2
    eIn2
    eM2
    eCm2
    eMm2
End Enum

Public Enum eVolPerTimePerAreaUnits
    eCFMPerft2
    eLPSPerM2
End Enum

Public Enum eVolPerTimeUnits
    eCFM
    eGPM
    eLPS
    eAC
End Enum

Public Enum eVolumeUnits
    eFt3
    eIn3
    eGal
    eTherm
    eM3
    eCm3
    eMm3
    eL
End Enum

#End Region

#Region " Thermal Units "

''' <summary>
''' Defines what units that new clsPowerUnits will be converted to.
''' </summary>
''' <remarks></remarks>
Public Enum ePowerUnits
    ''' <summary>
    ''' eTon is a power unit; the efficiency conversions take one ton as 12000 Btu/Hr.
    ''' </summary>
    eBtuPerHr
    eW
    eKw
    eTon
    eHP
End Enum

''' <summary>
''' Defines what units that new clsQAreaUnits will be converted to.
''' </summary>
''' <remarks></remarks>
Public Enum eQAreaUnits
    eBtuPerHrFt2
    eWPerM2
End Enum

''' <summary>
''' Defines what units that new clsQEdgeUnits will be converted to.
''' </summary>
''' <remarks></remarks>
Public Enum eQEdgeUnits
    eBtuPerHrFt
    eWPerHrM
End Enum

''' <summary>
''' Defines what units that new clsRUnits will be converted to.
''' </summary>
''' <remarks></remarks>
Public Enum eRUnits
    eoFFt2HrPerBtu
    eoKM2HrPerW
End Enum

''' <summary>
''' Defines what units that new clsKUnits will be converted to.
''' </summary>
''' <remarks></remarks>
Public Enum eKUnits
    eBtuPerHroFt
    eWPerHroKM
End Enum

''' <summary>
''' Defines what units that new clsUUnits will be converted to.
''' </summary>
''' <remarks></remarks>
Public Enum eUUnits
    eBtuPerHrFt2oF
    eWPerHrM2oK
End Enum

''' <summary>
''' There is no Kelvin member here. eoF and eoC hold 0 and 1, the same values they have in
''' eTempUnits.
''' </summary>
Public Enum eTempRangeUnits
    eoF
    eoC
End Enum

Public Enum eTempUnits
    eoF
    eoC
    eoK
End Enum

Public Enum eEnergyPerAreaUnits
    eBTUHPFt2
    eTonPFT2
    eWPFt2
    eWPM2
End Enum

Public Enum eEnergyUnits
    eBtu
    eWHr
    eHpHr
    eTherm
End Enum

Public Enum eEnthaplyUnits
    eBtuPerLb
    ekJperKg
End Enum

#End Region

#Region " Mass and Force Units "

Public Enum eForceUnits
    eLbFtPerS2
    eKgMPerS2
    eLb
    eN
End Enum

Public Enum eMassUnits
    eLb
    eKg
End Enum

Public Enum eRhoUnits
    eLbPerFt3
    eKgPerM3
End Enum

Public Enum eUnitMassUnits
    eLbPerFt2
    eKgPerM2
End Enum

#End Region

#Region " Distance Units "

''' <summary>
''' Defines what units new linear units entered will be converted to
''' </summary>
''' <remarks></remarks>
Public Enum eLinUnits
    eFt
    eIn
    eMile
    eM
    eCm
    eMm
End Enum

#End Region

#Region " Pressure Units "

''' <summary>
''' Defines what units that new clsPressureUnits will be converted to.
''' </summary>
''' <remarks></remarks>
Public Enum ePressureUnits
    ''' <summary>
    ''' ePSI is 0, so a field of this type that is never assigned reads as PSI.
    ''' </summary>
    ePSI
    eInWG
    ePa
    ekPa
End Enum

#End Region

#End Region
