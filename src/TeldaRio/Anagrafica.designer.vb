Partial Class Anagrafica
    Inherits System.Windows.Forms.Form
#Region "Codice generato da Progettazione Windows Form "
    Public WithEvents Cin As System.Windows.Forms.TextBox
    Public WithEvents Cab As System.Windows.Forms.TextBox
    Public WithEvents Abi As System.Windows.Forms.TextBox
    Public WithEvents IBAN As System.Windows.Forms.TextBox
    Public WithEvents BIC As System.Windows.Forms.TextBox
    Public WithEvents IdContatto As System.Windows.Forms.TextBox
    Public WithEvents P_iva As System.Windows.Forms.TextBox
    Public WithEvents Codice_fiscale As System.Windows.Forms.TextBox
    Public WithEvents Note_contatto As System.Windows.Forms.TextBox
    Public WithEvents Indirizzopostaelettronica As System.Windows.Forms.TextBox
    Public WithEvents Numerofax As System.Windows.Forms.TextBox
    Public WithEvents telefonoufficio As System.Windows.Forms.TextBox
    Public WithEvents DataCombo2 As System.Windows.Forms.ComboBox
    Public WithEvents statooprovincia As System.Windows.Forms.TextBox
    Public WithEvents DataCombo1 As System.Windows.Forms.ComboBox
    Public WithEvents Cap As System.Windows.Forms.TextBox
    Public WithEvents Indirizzo As System.Windows.Forms.TextBox
    Public WithEvents Nomesocietà As System.Windows.Forms.TextBox
    Public WithEvents DataPagamto As System.Windows.Forms.ComboBox
    Public WithEvents DataConti As System.Windows.Forms.ComboBox
    Public WithEvents DataTipoAnagr As System.Windows.Forms.ComboBox
    Public WithEvents Label35 As System.Windows.Forms.Label
    Public WithEvents Label33 As System.Windows.Forms.Label
    Public WithEvents Label32 As System.Windows.Forms.Label
    Public WithEvents Label31 As System.Windows.Forms.Label
    Public WithEvents Label30 As System.Windows.Forms.Label
    Public WithEvents Label29 As System.Windows.Forms.Label
    Public WithEvents Label28 As System.Windows.Forms.Label
    Public WithEvents Label27 As System.Windows.Forms.Label
    Public WithEvents Label26 As System.Windows.Forms.Label
    Public WithEvents Label25 As System.Windows.Forms.Label
    Public WithEvents Label10 As System.Windows.Forms.Label
    Public WithEvents Label24 As System.Windows.Forms.Label
    Public WithEvents Label23 As System.Windows.Forms.Label
    Public WithEvents Label12 As System.Windows.Forms.Label
    Public WithEvents Label9 As System.Windows.Forms.Label
    Public WithEvents Label8 As System.Windows.Forms.Label
    Public WithEvents Label7 As System.Windows.Forms.Label
    Public WithEvents Label6 As System.Windows.Forms.Label
    Public WithEvents Label5 As System.Windows.Forms.Label
    Public WithEvents Label4 As System.Windows.Forms.Label
    Public WithEvents Label3 As System.Windows.Forms.Label
    Public WithEvents Label2 As System.Windows.Forms.Label
    Public WithEvents Label1 As System.Windows.Forms.Label
    Public WithEvents Frame1 As System.Windows.Forms.GroupBox
    Public WithEvents Label21 As System.Windows.Forms.Label
#End Region
End Class
