''' <summary>
''' Elevation types explicitly numbered 1 to 3, so no member equals zero.
''' </summary>
Friend Enum TOKEN_ELEVATION_TYPE
    TokenElevationTypeDefault = 1
    TokenElevationTypeFull = 2
    TokenElevationTypeLimited = 3
End Enum
