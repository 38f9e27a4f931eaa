''' <summary>
''' State kept between the double-entry forms (S_Partita_Doppia_aa, S_Partita_doppia_Dare,
''' s_Partita_doppia_Avere): the account and project of the line entered before, and the budget
''' year the yearly exchange-rate reports work on. The branch (Id_sedeGlobale) is in Variabili.
''' </summary>
Module VariabiliLocali

    Public C_conto_2 As Object, C_progetto_2 As Object
    Public AnnoPrev As Integer

End Module
