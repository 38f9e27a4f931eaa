''' <summary>
''' Decides whether a value counts as empty: Nothing, blank or zero-like text, numeric zero, False,
''' zero times or dates, and unchecked check boxes. IsNt first unwraps an ADODB field to its value.
''' It then branches on the runtime type name and passes text boxes and check boxes to IsNtTxtBox
''' and IsNtCheckBox. Each function starts from True and only clears the result when it finds
''' content. Because of the error handlers, a failing test leaves whatever result was set last.
''' </summary>
Module IsNothing
    Public Function IsNt(ByVal VarToTest As Object) As Boolean
        On Error Resume Next
        Err.Clear()
        ' Any type name not listed below, such as DBNull or Char, falls through the Select and
        ' returns this default True.
        IsNt = True
        If VarToTest Is Nothing Then
            Exit Function
        End If
        ' A recordset field (rs!x, rs("x")) is tested by its value.
        If TypeOf VarToTest Is ADODB.Field Then VarToTest = VarToTest.Value

        Dim sBuffer As String
        Dim t As Type = VarToTest.GetType
        Select Case t.Name
            Case ("Empty") : Exit Function
            Case ("ComboBox")
                ' The shown text is tested, as a string is below (the control's ToString is never empty).
                sBuffer = VarToTest.Text
                VarToTest = sBuffer
                If sBuffer = Nothing Then
                    IsNt = True
                End If
                ' Only this line can clear the result for text; every later test can only set it
                ' back to True. For example, "12" stays False, while "0,00", "No" or "00/00/0000
                ' 10:00" end as True.
                If Len(VarToTest) <> 0 And VarToTest <> " " Then IsNt = False
                If (Len(VarToTest) = 0 Or VarToTest = "" Or VarToTest = " ") Then IsNt = True
                If (Len(VarToTest) = 0 Or VarToTest = "0,00") Then IsNt = True
                If VarToTest = "0,000" Or VarToTest = "0,0000" Then IsNt = True
                If VarToTest = "No" Then IsNt = True
                If VarToTest = "0,000000" Or VarToTest = "0,00000" Then IsNt = True
                If VarToTest = ",00" Then IsNt = True
                If VarToTest = "0" Then IsNt = True
                If VarToTest = "" Then IsNt = True
                If VarToTest = "00" Then IsNt = True
                If VarToTest = "0:00:00" Then IsNt = True
                If VarToTest = "000" Then IsNt = True
                If VarToTest = "0000" Then IsNt = True
                If VarToTest = "00000" Then IsNt = True
                If VarToTest = "000000" Then IsNt = True
                If VarToTest = "0000000" Then IsNt = True
                If (VarToTest Like "00/00/0000*") Then IsNt = True
                If IsDBNull(VarToTest) Then Return True
                Exit Function
            Case ("Keys")
                If VarToTest <> 0 Then IsNt = False
                If IsDBNull(VarToTest) Then Return True
            Case ("Null") : Exit Function
            ' The single-line If guards both statements, so a False value reaches End Select and
            ' returns True.
            Case "Boolean" : If VarToTest Then IsNt = False : Exit Function
            Case "Byte", "Short", "Integer", "Single", "Double", "Decimal", "14", "Int32", "Int16", "Int8", "Int64", "UInt32", "UInt16", "ULong", "UInt64", "UShort", "UInteger"
                ' Numeric values count as empty only when zero: 5 gives False and 0 stays True.
                If VarToTest <> 0 Then IsNt = False
                If IsDBNull(VarToTest) Then Return True
            Case "DateTime"
                ' A date counts as content unless its text matches a zero time or zero date
                ' pattern, or it no longer passes IsDate.
                IsNt = False
                If VarToTest = "0:00:00" Then IsNt = True
                If (VarToTest Like "00:00:00") Then IsNt = True
                If (VarToTest Like "00/00/0000*") Then IsNt = True
                If Not IsDate(VarToTest) Then Return True
            Case ("TextBox") : IsNt = IsNtTxtBox(VarToTest) : Exit Function
            Case ("CheckBox") : IsNt = IsNtCheckBox(VarToTest) : Exit Function
            Case "String"
                sBuffer = VarToTest
                If sBuffer = Nothing Then
                    IsNt = True
                End If
                ' Same rule as the ComboBox text above. This list also treats "00:00:00" as empty
                ' but not "00000" and longer runs of zeros.
                If Len(VarToTest) <> 0 And VarToTest <> " " Then IsNt = False
                If (Len(VarToTest) = 0 Or VarToTest = "" Or VarToTest = " ") Then IsNt = True
                If (Len(VarToTest) = 0 Or VarToTest = "0,00") Then IsNt = True
                If VarToTest = "0,000" Or VarToTest = "0,0000" Then IsNt = True
                If VarToTest = "No" Then IsNt = True
                If VarToTest = "0,000000" Or VarToTest = "0,00000" Then IsNt = True
                If VarToTest = ",00" Then IsNt = True
                If VarToTest = "0" Then IsNt = True
                If VarToTest = "" Then IsNt = True
                If VarToTest = "00" Then IsNt = True
                If VarToTest = "0:00:00" Then IsNt = True
                If VarToTest = "00:00:00" Then IsNt = True
                If VarToTest = "000" Then IsNt = True
                If VarToTest = "0000" Then IsNt = True
                If (VarToTest Like "00/00/0000*") Then IsNt = True
                If IsDBNull(VarToTest) Then IsNt = True
        End Select
    End Function

    ''' <summary>
    ''' True when the text of the box is empty, zero or a zero date; a valid date or a
    ''' non-zero number gives False. Any error jumps to Fine and leaves True, as with a Nothing
    ''' argument.
    ''' </summary>
    Public Function IsNtTxtBox(ByVal VarToTest As Object) As Boolean
        IsNtTxtBox = True
        Dim sBuffer As String
        On Error GoTo Fine

        sBuffer = VarToTest.Text
        ' Text that parses as a date returns False before any numeric or pattern test runs.
        If IsDate(sBuffer) Then
            Dim dBuffer As Date = sBuffer
            Return False
        End If
        ' Numeric text exits here without reaching the date patterns. For example, "0" stays True
        ' and "3" gives False.
        If IsNumeric(sBuffer) Then
            If sBuffer <> 0 Then IsNtTxtBox = False
            If IsDBNull(sBuffer) Then Return True
            Exit Function
        End If
        If Len(sBuffer) > 0 Then IsNtTxtBox = False
        If sBuffer = "0:00:00" Then IsNtTxtBox = True
        If (sBuffer Like "00:00:00") Then IsNtTxtBox = True
        If (sBuffer Like "00/00/0000*") Then IsNtTxtBox = True
        If (sBuffer Like "00/*") Then IsNtTxtBox = True
        If (sBuffer Like "*/00/*") Then IsNtTxtBox = True
        If (sBuffer Like "*/*/0000*") Then IsNtTxtBox = True
        If sBuffer = "" Then IsNtTxtBox = True
        If sBuffer Is Nothing Then IsNtTxtBox = True
Fine:
    End Function

    Public Function IsNtCheckBox(ByVal VarToTest As CheckBox) As Boolean
        IsNtCheckBox = True

        On Error GoTo Fine
        ' Only Checked clears the result; Unchecked and Indeterminate both leave True.
        If VarToTest.CheckState = CheckState.Checked Then IsNtCheckBox = False
Fine:
    End Function

End Module
