''' <summary>
''' Grid column whose cells are check boxes, built on a new DataGridViewCheckBoxCell template.
''' </summary>
<System.Drawing.ToolboxBitmap(GetType(DataGridViewCheckBoxColumn), "DataGridViewCheckBoxColumn.bmp")> Public Class DataGridViewCheckBoxColumn : Inherits System.Windows.Forms.DataGridViewColumn
    Public Sub New()
        MyBase.New(New System.Windows.Forms.DataGridViewCheckBoxCell())
    End Sub


End Class
