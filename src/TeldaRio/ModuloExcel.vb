''' <summary>
''' Closes the workbook held in xlBook and quits the Excel instance held in MyXl, using VB error
''' handlers to keep going when Excel fails. The normal path saves and closes the workbook, releases
''' both references and quits; an error jumps to L1, which closes without saving and quits while
''' ignoring further errors.
''' </summary>
Module ModuloExcel
	Public Function Chiusura_Excel()
		'******************************************************************************
		'******************************************************************************
		'******************************************************************************
		' ISTRUZIONE : chiude il file excel
		' DECORRENZA : 23/01/2006
		'******************************************************************************
		'******************************************************************************
		'******************************************************************************
		Err.Clear()

		iTries = 0

		On Error Resume Next
		' Hiding and then showing the application runs with errors ignored, so it cannot stop the
		' shutdown.
		MyXl.Application.Visible = False
		MyXl.Application.Visible = True

		' Any error from here jumps to L1, which quits Excel and ends the function.
		On Error GoTo L1

		xlBook.Close(True)
		Stringa = Err.Number

		On Error GoTo L1

		xlBook = Nothing
		MyXl.Application.Quit()
		MyXl = Nothing

		Stringa = Err.Number

		On Error GoTo L1

		MyXl.Application.Quit()

		Select Case Err.Number
			Case 440
				' iTries limits the Resume retries to five before the code falls back to quitting
				' with errors ignored.
				iTries = iTries + 1
				If iTries < 5 Then
					On Error Resume Next
					MyXl.Application.Quit()
					xlBook = Nothing
					MyXl = Nothing

					Resume
				End If

				On Error Resume Next

				MyXl.Application.Quit()

			Case 361

				On Error Resume Next

				MyXl.Application.Quit()

			Case 364

				On Error Resume Next

				MyXl.Application.Quit()

			Case Else

				Stringa = Err.Number

				iTries = iTries + 1

				If iTries < 5 Then
					On Error GoTo Ltag
					xlBook.Close(False)
Ltag:
					MyXl.Application.Quit()
					Resume

				End If

				On Error Resume Next

				xlBook.Close(False)

				On Error Resume Next

				xlBook.Close(False)

				xlBook.Close(False)
				MyXl = Nothing

				Err.Clear()

		End Select
L1:
		' GoTo -1 clears the active error so the Resume Next handler that follows can take effect.
		On Error GoTo -1
		On Error Resume Next
		xlBook.Close(False)
		MyXl.Application.Quit()

	End Function
End Module
