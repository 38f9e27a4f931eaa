Partial Class I_partita_doppia_ConValuta
    Inherits System.Windows.Forms.Form

End Class
