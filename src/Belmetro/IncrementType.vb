' Enumerates Off and four time units as integer codes zero to four.
Namespace Belmetro
Public Enum IncrementType
    Off = 0
    Seconds = 1
    Minutes = 2
    Hours = 3
    Days = 4
End Enum
End Namespace
