''' <summary>
''' Gender values: Mixed is 0, Male is 1 and Female is 2.
''' </summary>
Public Enum TPPGender
    Male = 1
    Female = 2
    Mixed = 0
End Enum
