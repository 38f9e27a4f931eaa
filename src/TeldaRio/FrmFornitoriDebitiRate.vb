Option Strict Off
Option Explicit On

''' <summary>
''' Payments of a supplier against its instalments (FornitoriPagamenti, FornitoriRatePagamenti):
''' FrmClientiCreditiRate on the suppliers' tables, opened by FrmFornitoriDebiti and
''' FrmFornitoriDebiti_C "Pagamenti".
''' </summary>
Friend Class FrmFornitoriDebitiRate
    Inherits FrmClientiCreditiRate

    Protected Overrides ReadOnly Property TabRate As String
        Get
            Return "FornitoriPagamenti"
        End Get
    End Property
    Protected Overrides ReadOnly Property TabPag As String
        Get
            Return "FornitoriRatePagamenti"
        End Get
    End Property
    Protected Overrides ReadOnly Property Titolo As String
        Get
            Return "Pagamenti Fornitori"
        End Get
    End Property
End Class
