''' <summary>
''' Enumerates two noise units, each member pinned to an explicit integer value.
''' </summary>
Public Enum NoiseUnitType
    dBm = 0
    dBuV = 107
End Enum
