' Lists the primitive data types, string through date-time, as named constants.
#Region " Imports "

Imports System.Xml.Serialization

#End Region

Public Enum DataTypeConstants
    StringType
    ByteType
    Int16Type
    Int32Type
    Int64Type
    SingleType
    DoubleType
    DecimalType
    DateTimeType
End Enum
