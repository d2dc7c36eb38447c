''' <summary>
''' Nine groups numbered 0–8, then GroupAll as 9.
''' </summary>
Public Enum Groups
    Group1
    Group2
    Group3
    Group4
    Group5
    Group6
    Group7
    Group8
    Group9
    GroupAll
End Enum
