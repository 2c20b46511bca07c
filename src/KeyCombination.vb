''' <summary>
''' A menu item's key combination. It is a Structure, so a copy edited in the keys dialog leaves
''' the menu item's own combination alone until OK writes it back; Name holds the item's ID.
''' </summary>
<Serializable()> Public Structure KeyCombination

  ''' <summary>
  ''' The keys the designer names, with the values of System.Windows.Forms.Keys.
  ''' </summary>
  Public Enum Keys
    None = 0
    Enter = 13
    Space = 32
    C = 67
    F = 70
    I = 73
    N = 78
    O = 79
    S = 83
    V = 86
    X = 88
    Z = 90
    F1 = 112
    F5 = 116
    F6 = 117
    OemQuestion = 191
    Shift = 65536
    Control = 131072
    Alt = 262144
  End Enum

  Public Name As String
  Public Modifier As Keys
  Public Key As Keys

  Public Sub New(ByVal name As String, ByVal modifier As Keys, ByVal key As Keys)
    Me.Name = name
    Me.Modifier = modifier
    Me.Key = key
  End Sub

  ''' <summary>
  ''' Modifiers first, then the key's name in System.Windows.Forms.Keys: Ctrl+N, Alt+X, F5. No key
  ''' gives "".
  ''' </summary>
  Public Overrides Function ToString() As String
    If Key = Keys.None Then Return ""
    Dim s As String = ""
    If (Modifier And Keys.Control) = Keys.Control Then s &= "Ctrl+"
    If (Modifier And Keys.Shift) = Keys.Shift Then s &= "Shift+"
    If (Modifier And Keys.Alt) = Keys.Alt Then s &= "Alt+"
    Return s & CType(Key, System.Windows.Forms.Keys).ToString
  End Function

End Structure
