''' <summary>
''' Codes materials with spaced numbers: 1 for aluminum, tens for bronze, iron, nylon and phenolic,
''' 51 to 61 for steels, 101 for other.
''' </summary>
Public Enum enmMaterial
    Aluminum_6061 = 1
    Bronze_Ampco18 = 10
    Cast_Iron = 20
    Nylon_66_20pgff = 30
    Phenolic = 40
    Steel_1045 = 51
    Steel_1141 = 52
    Steel_1141_Hard_Teeth = 53
    Steel_1141_Pre_HT = 54
    Steel_4140 = 55
    Steel_8620 = 56
    Steel_8620_Case_Hardened = 57
    Stainless_303 = 58
    Stainless_304 = 59
    Stainless_316 = 60
    Stainless_17_4_PH = 61
    Other = 101
End Enum
