''' <summary>
''' The brackets let keyword names serve as members. The values run from 0 for clip to 5 for
''' variant.
''' </summary>
Public Enum AviSynthType
  clip
  [string]
  [int]
  [bool]
  [float]
  [variant]
End Enum
