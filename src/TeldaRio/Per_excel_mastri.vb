' Splits a dot-separated key into trimmed level segments held in module-level arrays, which must
' already hold at least NumeroLivelli + 1 elements before the first call.
Imports System.Runtime.InteropServices.Marshal

Partial Module Per_excel_mastri

    Private arrayString() As String
    Private s() As Double
    Private arrayGruppo() As String
    Private arrayInizioGruppo() As String
    Private arrayTotaleGruppo() As String
    Private NumeroLivelli As Integer
    Private DataComodo As Date

    Private F As Integer
    Private Sub Scomponi_Chiave(ByRef idchiave As String)

        F = 0

        For i = 0 To NumeroLivelli
            s(i) = 0
        Next

        For i = 0 To NumeroLivelli
            arrayString(i) = ""
        Next

        For i = 0 To NumeroLivelli
            arrayInizioGruppo(i) = ""
        Next

        For i = 0 To NumeroLivelli
            arrayTotaleGruppo(i) = ""
        Next

        For i = 0 To NumeroLivelli
            arrayGruppo(i) = ""
        Next

        ' individuo i separatori
        For i = 1 To Len(idchiave) - 1
            If Mid(idchiave, i, 1) = "." Then
                ' F counts the dots, and s(F) stores the position just after each one, so for
                ' "AB.CD" s(1) is 4.
                F = F + 1
                s(F) = i + 1
            End If
        Next

        ReDim arrayString(NumeroLivelli)
        ReDim arrayGruppo(NumeroLivelli)
        ' Preserve keeps the separator positions just found, while the plain ReDim lines give new,
        ' empty string arrays.
        ReDim Preserve s(NumeroLivelli)

        ' With s(0) = 0, the length s(1) - 2 covers the text before the first dot, so "AB.CD"
        ' gives Mid(key, 1, 2) = "AB".
        arrayString(0) = Trim(Mid(idchiave, 1, CInt(s(1) - s(0) - 2)))
        For i = 1 To NumeroLivelli - 1
            arrayString(i) = Trim(Mid(idchiave, CInt(s(i)), CInt(s(i + 1) - s(i) - 2)))
        Next

    End Sub
End Module
