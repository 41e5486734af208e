''' <summary>
''' Holds program-wide public state: one byte array and three numeric values.
''' </summary>
Module Module1

    ''' <summary>
    ''' Stays Nothing until code elsewhere assigns an array to it.
    ''' </summary>
    Public arrBytes() As Byte
    ''' <summary>
    ''' The single As Double clause types all three names as Double.
    ''' </summary>
    Public UpperLimitOfArray, MyEEPROM_Address, MyEEPROM_Value As Double

End Module
