#Region " Imports "
Imports System.Xml.Serialization
#End Region

#Region " ENUMS "
''' <summary>
''' Defines what units that new clsCPUnits will be converted to.
''' </summary>
''' <remarks></remarks>
Public Enum eCPUnits
    ''' <summary>
    ''' eBtuPerLboF has value 0 and ekJWPerKgPeroK has value 1, by position.
    ''' </summary>
    eBtuPerLboF
    ekJWPerKgPeroK
End Enum
#End Region
