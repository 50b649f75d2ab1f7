' Names precision levels as integer codes; several names share one code, monthly included.
Option Explicit On
Public Module modPrecisions

Public Enum TELTANORPrecision
   ptPRIME = 0
   ptMON = 1
   ptMTHLY = 1
   ptMONTHLY = 1
   ptQUARTERLY = 2
   ptQUART = 2
   ptYEAR = 3
   ptYEARLY = 3
   ptCALCULATED = -2
   ptUNKNOWN = -1
   ptALL = -3
End Enum

End Module
