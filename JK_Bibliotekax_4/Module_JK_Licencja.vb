''' <summary>
''' The program's licence. No licence key is to be had: the program runs as the demo version, and its
''' version number does not open what needs a full licence.
''' </summary>
Public Module Module_JK_Licencja
    Public _Czy_Wersja_Demo As Boolean = True
    Public _Licencja_WersjaNr As Integer = 1
End Module
