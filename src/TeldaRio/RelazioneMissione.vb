' Runs the editor for the yearly sections kept in BilancioRelazioneDiMissioneAnni. Pressing Enter
' or Tab in AnnoB calls CaricaAnno, which makes sure the year has its section rows and then lists
' them in DataGrid2 through Ridimensiona. Double-clicking a listed row runs Visualizza, which
' copies that row into C_Riga, C_Tipo, Fatto and TextBox1, and can load figures into DataGrid1.
' Salvataggio needs Visualizza to have run first, because it writes TextBox1 back to the row whose
' IdNum is in C_Riga. PosDgv2 and PosStart2 carry the grid position across each reload.
Imports System.Management
Imports System.Data.OleDb
Imports ADODB
Imports word = Microsoft.Office.Interop.Word

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Public Class RelazioneMissione
    Inherits System.Windows.Forms.Form

#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
	End Sub
	'Form overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		' The base Dispose sits in Finally, so it still runs if disposing the components throws.
		Try
			If Disposing Then
				If Not components Is Nothing Then
					components.Dispose()
				End If
			End If
		Finally
			MyBase.Dispose(Disposing)
		End Try
	End Sub
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
	Public WithEvents Elenco As New DataTable
	Public WithEvents ToolTip1 As System.Windows.Forms.ToolTip
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(RelazioneMissione))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.CommonDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.Button21 = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.AnnoB = New System.Windows.Forms.TextBox()
        Me.DataGrid2 = New System.Windows.Forms.DataGridView()
        Me.Button23 = New System.Windows.Forms.Button()
        Me.DataGrid1 = New System.Windows.Forms.DataGridView()
        CType(Me.DataGrid2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DataGrid1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'CommonDialog1
        '
        Me.CommonDialog1.FileName = "OpenFileDialog1"
        '
        'Label21
        '
        Me.Label21.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Label21.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label21.Font = New System.Drawing.Font("Arial", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label21.ForeColor = System.Drawing.Color.White
        Me.Label21.Location = New System.Drawing.Point(-105, -1)
        Me.Label21.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label21.Name = "Label21"
        Me.Label21.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label21.Size = New System.Drawing.Size(1790, 29)
        Me.Label21.TabIndex = 37
        Me.Label21.Text = "Relazione di Missione"
        Me.Label21.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'TextBox1
        '
        Me.TextBox1.Location = New System.Drawing.Point(5, 103)
        Me.TextBox1.Multiline = True
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TextBox1.Size = New System.Drawing.Size(1571, 399)
        Me.TextBox1.TabIndex = 133
        '
        'Button2
        '
        Me.Button2.BackColor = System.Drawing.SystemColors.Control
        Me.Button2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Button2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Button2.Image = CType(resources.GetObject("Button2.Image"), System.Drawing.Image)
        Me.Button2.Location = New System.Drawing.Point(1177, 32)
        Me.Button2.Margin = New System.Windows.Forms.Padding(4)
        Me.Button2.Name = "Button2"
        Me.Button2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Button2.Size = New System.Drawing.Size(124, 64)
        Me.Button2.TabIndex = 128
        Me.Button2.TextAlign = System.Drawing.ContentAlignment.BottomRight
        Me.Button2.UseVisualStyleBackColor = False
        '
        'Button3
        '
        Me.Button3.BackColor = System.Drawing.SystemColors.Control
        Me.Button3.Cursor = System.Windows.Forms.Cursors.Default
        Me.Button3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Button3.Image = CType(resources.GetObject("Button3.Image"), System.Drawing.Image)
        Me.Button3.Location = New System.Drawing.Point(1314, 32)
        Me.Button3.Margin = New System.Windows.Forms.Padding(4)
        Me.Button3.Name = "Button3"
        Me.Button3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Button3.Size = New System.Drawing.Size(124, 64)
        Me.Button3.TabIndex = 116
        Me.Button3.TextAlign = System.Drawing.ContentAlignment.BottomRight
        Me.Button3.UseVisualStyleBackColor = False
        '
        'Button21
        '
        Me.Button21.BackColor = System.Drawing.SystemColors.Control
        Me.Button21.Cursor = System.Windows.Forms.Cursors.Default
        Me.Button21.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Button21.Image = CType(resources.GetObject("Button21.Image"), System.Drawing.Image)
        Me.Button21.Location = New System.Drawing.Point(1451, 32)
        Me.Button21.Margin = New System.Windows.Forms.Padding(4)
        Me.Button21.Name = "Button21"
        Me.Button21.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Button21.Size = New System.Drawing.Size(124, 64)
        Me.Button21.TabIndex = 139
        Me.Button21.TextAlign = System.Drawing.ContentAlignment.BottomRight
        Me.Button21.UseVisualStyleBackColor = False
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Label1.Location = New System.Drawing.Point(12, 57)
        Me.Label1.Name = "Label1"
        Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label1.Size = New System.Drawing.Size(56, 15)
        Me.Label1.TabIndex = 142
        Me.Label1.Text = "Anno"
        '
        'AnnoB
        '
        Me.AnnoB.AcceptsReturn = True
        Me.AnnoB.BackColor = System.Drawing.SystemColors.Window
        Me.AnnoB.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.AnnoB.ForeColor = System.Drawing.SystemColors.WindowText
        Me.AnnoB.Location = New System.Drawing.Point(74, 54)
        Me.AnnoB.MaxLength = 0
        Me.AnnoB.Name = "AnnoB"
        Me.AnnoB.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.AnnoB.Size = New System.Drawing.Size(46, 20)
        Me.AnnoB.TabIndex = 0
        Me.AnnoB.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'DataGrid2
        '
        Me.DataGrid2.AllowUserToAddRows = False
        Me.DataGrid2.AllowUserToDeleteRows = False
        Me.DataGrid2.AllowUserToOrderColumns = True
        Me.DataGrid2.BackgroundColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.DataGrid2.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.[Single]
        Me.DataGrid2.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
        Me.DataGrid2.Location = New System.Drawing.Point(5, 691)
        Me.DataGrid2.Margin = New System.Windows.Forms.Padding(4)
        Me.DataGrid2.Name = "DataGrid2"
        Me.DataGrid2.ReadOnly = True
        Me.DataGrid2.RowTemplate.DefaultCellStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.DataGrid2.RowTemplate.DefaultCellStyle.ForeColor = System.Drawing.Color.Black
        Me.DataGrid2.RowTemplate.DefaultCellStyle.SelectionBackColor = System.Drawing.Color.RoyalBlue
        Me.DataGrid2.RowTemplate.DefaultCellStyle.SelectionForeColor = System.Drawing.Color.Black
        Me.DataGrid2.RowTemplate.DefaultCellStyle.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGrid2.RowTemplate.Height = 19
        Me.DataGrid2.RowTemplate.ReadOnly = True
        Me.DataGrid2.RowTemplate.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGrid2.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.DataGrid2.ShowCellErrors = False
        Me.DataGrid2.ShowEditingIcon = False
        Me.DataGrid2.ShowRowErrors = False
        Me.DataGrid2.Size = New System.Drawing.Size(1571, 212)
        Me.DataGrid2.StandardTab = True
        Me.DataGrid2.TabIndex = 143
        Me.DataGrid2.TabStop = False
        Me.DataGrid2.VirtualMode = True
        '
        'Button23
        '
        Me.Button23.BackColor = System.Drawing.SystemColors.Control
        Me.Button23.Cursor = System.Windows.Forms.Cursors.Default
        Me.Button23.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Button23.Image = CType(resources.GetObject("Button23.Image"), System.Drawing.Image)
        Me.Button23.Location = New System.Drawing.Point(1040, 32)
        Me.Button23.Margin = New System.Windows.Forms.Padding(4)
        Me.Button23.Name = "Button23"
        Me.Button23.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Button23.Size = New System.Drawing.Size(124, 64)
        Me.Button23.TabIndex = 145
        Me.Button23.TextAlign = System.Drawing.ContentAlignment.BottomRight
        Me.Button23.UseVisualStyleBackColor = False
        '
        'DataGrid1
        '
        Me.DataGrid1.AllowUserToAddRows = False
        Me.DataGrid1.AllowUserToDeleteRows = False
        Me.DataGrid1.AllowUserToOrderColumns = True
        Me.DataGrid1.BackgroundColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.DataGrid1.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.[Single]
        Me.DataGrid1.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
        Me.DataGrid1.Location = New System.Drawing.Point(5, 508)
        Me.DataGrid1.Margin = New System.Windows.Forms.Padding(4)
        Me.DataGrid1.Name = "DataGrid1"
        Me.DataGrid1.ReadOnly = True
        Me.DataGrid1.RowTemplate.DefaultCellStyle.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.DataGrid1.RowTemplate.DefaultCellStyle.ForeColor = System.Drawing.Color.Black
        Me.DataGrid1.RowTemplate.DefaultCellStyle.SelectionBackColor = System.Drawing.Color.RoyalBlue
        Me.DataGrid1.RowTemplate.DefaultCellStyle.SelectionForeColor = System.Drawing.Color.Black
        Me.DataGrid1.RowTemplate.DefaultCellStyle.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGrid1.RowTemplate.Height = 19
        Me.DataGrid1.RowTemplate.ReadOnly = True
        Me.DataGrid1.RowTemplate.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGrid1.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.DataGrid1.ShowCellErrors = False
        Me.DataGrid1.ShowEditingIcon = False
        Me.DataGrid1.ShowRowErrors = False
        Me.DataGrid1.Size = New System.Drawing.Size(1571, 175)
        Me.DataGrid1.StandardTab = True
        Me.DataGrid1.TabIndex = 147
        Me.DataGrid1.TabStop = False
        Me.DataGrid1.VirtualMode = True
        '
        'RelazioneMissione
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit
        Me.ClientSize = New System.Drawing.Size(1581, 907)
        Me.Controls.Add(Me.DataGrid1)
        Me.Controls.Add(Me.Button23)
        Me.Controls.Add(Me.DataGrid2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.AnnoB)
        Me.Controls.Add(Me.Button21)
        Me.Controls.Add(Me.TextBox1)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.Label21)
        Me.Controls.Add(Me.Button3)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "RelazioneMissione"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Relazione di Missione"
        CType(Me.DataGrid2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DataGrid1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
	Friend WithEvents CommonDialog1 As System.Windows.Forms.OpenFileDialog
	Public WithEvents Label21 As System.Windows.Forms.Label
	Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
	Public WithEvents Button3 As System.Windows.Forms.Button
	Public WithEvents Button2 As System.Windows.Forms.Button
	Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
	Public WithEvents Button21 As System.Windows.Forms.Button
	Public WithEvents Label1 As System.Windows.Forms.Label
	Public WithEvents AnnoB As System.Windows.Forms.TextBox
	Public WithEvents DataGrid2 As System.Windows.Forms.DataGridView
	Public WithEvents Button23 As System.Windows.Forms.Button
	Public WithEvents DataGrid1 As System.Windows.Forms.DataGridView
#End Region

    Private Pos As Double 'Posizione file stack
    ''' <summary>
    ''' IdNum of the section opened by Visualizza. Salvataggio updates the row with this IdNum, and
    ''' Azzera sets it back to 0.
    ''' </summary>
    Private C_Riga As Double
    ''' <summary>
    ''' IdTipo of the opened section. Visualizza uses it to pick one loader, and each loader exits
    ''' at once unless the value is its own.
    ''' </summary>
    Private C_Tipo As Double

    ''' <summary>
    ''' Ridimensiona and RidimensionaTab each replace this with a new command from cs and dispose it
    ''' after reading.
    ''' </summary>
    Dim Command As New SqlClient.SqlCommand '06/11/2008
    ''' <summary>
    ''' Index of the selected DataGrid2 row, saved by Visualizza so that a later reload can select
    ''' the same row again.
    ''' </summary>
    Private PosDgv2 As Integer
    ''' <summary>
    ''' First visible row of DataGrid2, saved with PosDgv2 and restored as the scroll position after
    ''' a reload.
    ''' </summary>
    Private PosStart2 As Integer
    ''' <summary>
    ''' Query text of the last DataGrid2 load.
    ''' </summary>
    Private StringaExportDataGrid2 As String

#Region "Variabili private"
    Private Esiste As Boolean
    Private valida As Boolean
    ''' <summary>
    ''' Fatto flag of the opened section. CaricaDatiTipo1 reads it to decide whether to ask before
    ''' adding the registry details.
    ''' </summary>
    Private Fatto As Boolean
    Private W_aperto As Boolean
    Private Descrizione As String ' 19/04/2018
    Private NomeFile As String ' 19/04/2018
#End Region

    Private StatusStrip1 As New System.Windows.Forms.StatusStrip
    Private FilterStatusLabel As New System.Windows.Forms.ToolStripStatusLabel
    Private WithEvents ShowAllLabel As New System.Windows.Forms.ToolStripStatusLabel("Show &All")

    Private Sub RelazioneMissione_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        TreatForms.Back_Form() ' Chiude usando i form gestiti in pila
    End Sub
    Private Sub RelazioneMissione_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        W_aperto = False
    End Sub

#Region "click Resize"
    Private Sub RelazioneMissione_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        Label21.Width = Me.Width
        ' Only X, Y and Width are applied, so the label keeps its height despite the 0 passed.
        Label21.SetBounds(0, 0, Me.Width, 0, BoundsSpecified.X Or BoundsSpecified.Y Or BoundsSpecified.Width)
        ' This replaces the MiddleCenter alignment set in InitializeComponent, starting from the
        ' first resize.
        Label21.TextAlign = ContentAlignment.BottomCenter
        ' The 50 pixel margin keeps the text box and grids inside the window border and vertical
        ' scroll area.
        TextBox1.Width = Me.Width - 50
        DataGrid1.Width = Me.Width - 50
        DataGrid2.Width = Me.Width - 50
    End Sub
#End Region
#Region "Anno"
    Private Sub AnnoB_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles AnnoB.Enter
        With AnnoB
            ' The whole year is selected on entry so typing replaces it.
            .Select(0, Len(.Text))
        End With
    End Sub
    ''' <summary>
    ''' Called from AnnoB_KeyPress when Enter or Tab is pressed with a year typed.
    ''' </summary>
    Private Sub CaricaAnno()
        '*** In caso di Errore ***
        On Error GoTo pEH

        C_Tipo = 0

        Dim i As Integer
        ' A year that is not numeric raises an error here, which goes to the handler.
        i = AnnoB.Text
        ' First pass copies last year's sections into the typed year. NOT EXISTS skips any IdTipo
        ' the year already has, so loading the same year twice adds no duplicates.
        sql = "INSERT INTO BilancioRelazioneDiMissioneAnni ( "
        sql = sql & ControlChars.NewLine & " Anno"
        sql = sql & ControlChars.NewLine & ",IdTipo "
        sql = sql & ControlChars.NewLine & ",  Descrizione"
        sql = sql & ControlChars.NewLine & ")"
        sql = sql & ControlChars.NewLine & "Select"
        ' The new year is written into the select list as a literal, so each copied row is stored
        ' under the typed year and not the source year.
        sql = sql & ControlChars.NewLine & CInt(AnnoB.Text)
        sql = sql & ControlChars.NewLine & ",IdTipo "
        sql = sql & ControlChars.NewLine & ",Descrizione"
        sql = sql & ControlChars.NewLine & "FROM"
        sql = sql & ControlChars.NewLine & "BilancioRelazioneDiMissioneAnni"
        sql = sql & ControlChars.NewLine & "WHERE"
        ' Example: for year 2024 this copies the rows stored under 2023.
        sql = sql & ControlChars.NewLine & "anno = " & i - 1
        sql = sql & ControlChars.NewLine & "AND NOT EXISTS ("
        ' The inner table is aliased B, so the unaliased BilancioRelazioneDiMissioneAnni.IdTipo
        ' refers to the outer row being copied. Without the alias the subquery would compare a row
        ' with itself.
        sql = sql & ControlChars.NewLine & "SELECT Anno from BilancioRelazioneDiMissioneAnni B "
        sql = sql & ControlChars.NewLine & "where anno = " & i
        sql = sql & ControlChars.NewLine & " AND IdTipo = BilancioRelazioneDiMissioneAnni.IdTipo"
        sql = sql & ControlChars.NewLine & ")"
        sql = sql & ControlChars.NewLine & "ORDER BY"
        ' The order only affects how rows are inserted. Ridimensiona sorts them again by IdTipo
        ' when it lists them.
        sql = sql & ControlChars.NewLine & "IdTipo "
        cn.Execute(sql)
        '01/10/2017
        sql = "INSERT INTO BilancioRelazioneDiMissioneAnni ( "
        sql = sql & ControlChars.NewLine & " Anno"
        sql = sql & ControlChars.NewLine & ",IdTipo "
        sql = sql & ControlChars.NewLine & ",  Descrizione"
        sql = sql & ControlChars.NewLine & ")"
        sql = sql & ControlChars.NewLine & "Select"
        sql = sql & ControlChars.NewLine & CInt(AnnoB.Text)
        sql = sql & ControlChars.NewLine & ",IdTipo "
        sql = sql & ControlChars.NewLine & ",Descrizione"
        sql = sql & ControlChars.NewLine & "FROM"
        ' The default table is read with no year filter, so each of its rows is a candidate. The
        ' NOT EXISTS test alone decides which rows are added.
        sql = sql & ControlChars.NewLine & "BilancioRelazioneDiMissione"
        sql = sql & ControlChars.NewLine & "WHERE"
        sql = sql & ControlChars.NewLine & "NOT EXISTS ("
        sql = sql & ControlChars.NewLine & "SELECT Anno from BilancioRelazioneDiMissioneAnni B "
        sql = sql & ControlChars.NewLine & "where anno = " & i
        sql = sql & ControlChars.NewLine & " AND IDTipo = BilancioRelazioneDiMissione.IDTipo"
        sql = sql & ControlChars.NewLine & ")"
        sql = sql & ControlChars.NewLine & "ORDER BY"
        sql = sql & ControlChars.NewLine & "IdTipo "
        ' Second pass runs after the copy. Any IdTipo still missing for the year gets the default
        ' Descrizione from BilancioRelazioneDiMissione, so last year's text takes precedence over
        ' the defaults.
        cn.Execute(sql)


        Ridimensiona()

        Exit Sub
' The error message is shown and the procedure ends, so a failing first insert does not
' let the second insert or Ridimensiona run.
pEH:
        MsgBox(Err.Description)
        Exit Sub
    End Sub



#End Region

End Class
