Partial Class CespitiInserimento
    Inherits System.Windows.Forms.Form

    Public WithEvents Label6 As System.Windows.Forms.Label
    Public WithEvents lblLabels0 As System.Windows.Forms.Label
    Public WithEvents Label25 As System.Windows.Forms.Label
    Public WithEvents Label24 As System.Windows.Forms.Label
    Public WithEvents Label26 As System.Windows.Forms.Label
    Public WithEvents lblLabels1 As System.Windows.Forms.Label
    Public WithEvents lblLabels2 As System.Windows.Forms.Label
    Public WithEvents Label21 As System.Windows.Forms.Label
    Public WithEvents lblLabels3 As System.Windows.Forms.Label
    Public WithEvents lblLabels4 As System.Windows.Forms.Label
    Public WithEvents lblLabels5 As System.Windows.Forms.Label
    Public WithEvents lblLabels6 As System.Windows.Forms.Label
    Public WithEvents lblLabels7 As System.Windows.Forms.Label
    Public WithEvents lblLabels8 As System.Windows.Forms.Label
    Public WithEvents lblLabels9 As System.Windows.Forms.Label
    Public WithEvents lblLabels10 As System.Windows.Forms.Label
    Public WithEvents lblLabels11 As System.Windows.Forms.Label
    Public WithEvents lblLabels12 As System.Windows.Forms.Label
    Public WithEvents lblLabels13 As System.Windows.Forms.Label
    Public WithEvents lblLabels14 As System.Windows.Forms.Label
    Public WithEvents lblLabels15 As System.Windows.Forms.Label
    Public WithEvents lblLabels16 As System.Windows.Forms.Label
    Public WithEvents lblLabels17 As System.Windows.Forms.Label
    Public WithEvents lblLabels18 As System.Windows.Forms.Label
    Public WithEvents lblLabels19 As System.Windows.Forms.Label
    Public WithEvents lblLabels20 As System.Windows.Forms.Label
    Public WithEvents lblLabels21 As System.Windows.Forms.Label
    Public WithEvents lblLabels23 As System.Windows.Forms.Label
    Public WithEvents lblLabels24 As System.Windows.Forms.Label
    Public WithEvents DCAreaAttivita As System.Windows.Forms.ComboBox
    Public WithEvents Label14 As System.Windows.Forms.Label
    Public WithEvents DCTipoAcq As System.Windows.Forms.ComboBox
    Public WithEvents Label2 As System.Windows.Forms.Label
End Class
