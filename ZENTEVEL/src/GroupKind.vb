''' <summary>
''' The kind of group FrPatGroupEdit edits, as its GroupType numbers it (6 procedure groups, 9
''' procedure push groups).
''' </summary>
Public Enum GroupKind
    SelfPay = 6
    ProcPush = 9
End Enum
