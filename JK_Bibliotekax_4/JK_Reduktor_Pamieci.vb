Public Module JK_Reduktor_Pamieci
    ''' <summary>Frees what an employee's import left behind.</summary>
    Public Sub JK_Redukuj_Pamiec()
        GC.Collect()
        GC.WaitForPendingFinalizers()
        GC.Collect()
    End Sub
End Module
