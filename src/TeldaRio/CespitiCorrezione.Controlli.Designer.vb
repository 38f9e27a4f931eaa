Partial Class CespitiCorrezione
    Inherits System.Windows.Forms.Form

    Public WithEvents DCTipoAcq As System.Windows.Forms.ComboBox
    Public WithEvents Label4 As System.Windows.Forms.Label
    Public WithEvents DCAreaAttivita As System.Windows.Forms.ComboBox
    Public WithEvents Label14 As System.Windows.Forms.Label
    Public WithEvents Option10 As System.Windows.Forms.RadioButton
    Public WithEvents NumeroFattura As System.Windows.Forms.TextBox
    Public WithEvents Option12 As System.Windows.Forms.RadioButton
    Public WithEvents Option11 As System.Windows.Forms.RadioButton
    Public WithEvents DataTransazione As System.Windows.Forms.TextBox
    Public WithEvents Titolo As System.Windows.Forms.TextBox
    Public WithEvents QuotaAmm As System.Windows.Forms.TextBox
    Public WithEvents Prezzo As System.Windows.Forms.TextBox
    Public WithEvents N_pn As System.Windows.Forms.TextBox
    Public WithEvents Euro As System.Windows.Forms.TextBox
    Public WithEvents Importo As System.Windows.Forms.TextBox
    Public WithEvents QuotaAmmAcc As System.Windows.Forms.TextBox
    Public WithEvents Quantita As System.Windows.Forms.TextBox
    Public WithEvents Descrizione As System.Windows.Forms.TextBox
    Public WithEvents Marca As System.Windows.Forms.TextBox
    Public WithEvents DataInstallazione As System.Windows.Forms.TextBox
    Public WithEvents DataAcquisto As System.Windows.Forms.TextBox
    Public WithEvents DataInProcedura As System.Windows.Forms.TextBox
    Public WithEvents N_Sede As System.Windows.Forms.TextBox
    Public WithEvents DCStato As System.Windows.Forms.ComboBox
    Public WithEvents DCContatti As System.Windows.Forms.ComboBox
    Public WithEvents DcProgettoL As System.Windows.Forms.ComboBox
    Public WithEvents DCConservazione As System.Windows.Forms.ComboBox
    Public WithEvents DCBItem As System.Windows.Forms.ComboBox
    Public WithEvents DcBItemFondo As System.Windows.Forms.ComboBox
    Public WithEvents DcBItemQuota As System.Windows.Forms.ComboBox
    Public WithEvents DCValute As System.Windows.Forms.ComboBox
    Public WithEvents DcProcAcq As System.Windows.Forms.ComboBox
    Public WithEvents Label6 As System.Windows.Forms.Label
    Public WithEvents Label5 As System.Windows.Forms.Label
    Public WithEvents Label25 As System.Windows.Forms.Label
    Public WithEvents Label24 As System.Windows.Forms.Label
    Public WithEvents Label26 As System.Windows.Forms.Label
    Public WithEvents Label7 As System.Windows.Forms.Label
    Public WithEvents Label8 As System.Windows.Forms.Label
    Public WithEvents Label9 As System.Windows.Forms.Label
End Class
