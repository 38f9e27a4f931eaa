' Writes fixed-width text records to a file and reads bank details for them from the contatti
' table. CreaPagamento opens objStreamWriter on a path. The caller then fills one of the
' module-level record variables, such as TPG10, and calls AggiungiPagamento with that record's
' structure name. AggiungiPagamento pads every field with Riempi, joins the fields in a set order
' into Riga and writes Riga as one line. Each structure fixes its field widths through
' VBFixedString, which Riempi reads by reflection. The F_Mio lookups read Abi, Cab, ccorrente or
' IBAN for the contact in Id_banca over cn, and the F_Suo lookups do the same for a contact id
' passed in.
Imports System.Runtime.InteropServices

Module ScritturaPagamento


    ''' <summary>
    ''' Each record type has one working instance that AggiungiPagamento reads and pads in place, so
    ''' the caller assigns the fields here before the call. The padded arrays stay in the variable
    ''' afterwards, so a second call with no new assignments writes the same line again.
    ''' </summary>
    Public TPGPG As TPGPGR
    Public TPGPGA() As TPGPGR

    Public TPG10 As TPG10R
    Public TPG10A() As TPG10R

    Public TPG16 As TPG16R
    Public TPG16A() As TPG16R

    Public TPG17 As TPG17R
    Public TPG17A() As TPG17R

    Public TPG20 As TPG20R
    Public TPG20A() As TPG20R

    Public TPG30 As TPG30R
    Public TPG30A() As TPG30R

    Public TPG40 As TPG40R
    Public TPG40A() As TPG40R

    Public TPG50 As TPG50R
    Public TPG50A() As TPG50R

    Public TPG60 As TPG60R
    Public TPG60A() As TPG60R

    Public TPG70 As TPG70R
    Public TPG70A() As TPG70R

    Public TPGEF As TPGEFR
    Public TPGEFA() As TPGEFR

    ''' <summary>
    ''' Must run before any AggiungiPagamento call, because every record is written through
    ''' objStreamWriter. The StreamWriter(path) constructor creates the file or overwrites an
    ''' existing one and writes UTF-8 without a byte order mark. Percorso is ByRef but is never
    ''' assigned.
    ''' </summary>
    Sub CreaPagamento(ByRef Percorso As String)
        objStreamWriter = New IO.StreamWriter(Percorso)

    End Sub

    Sub ModificaPagamento(ByRef Percorso As String)


    End Sub
    ''' <summary>
    ''' Quale is the record's structure name, for example "TPG10R", compared against the Case
    ''' strings. A name that matches no Case writes nothing and leaves Riga holding whatever it held
    ''' before. Within each Case, the order of the concatenations sets each field's position in the
    ''' line, so reordering or dropping one moves every later field.
    ''' </summary>
    Sub AggiungiPagamento(ByRef Quale As String)


        Select Case Quale
            Case "TPGPGR"
                ' Riempi pads every field to its declared width first, so a field left unassigned
                ' or assigned short writes spaces and no later position shifts.
                Riempi(TPGPG)
                ' The first field is assigned, not appended, so the line from the previous call is
                ' discarded.
                Riga = New String(TPGPG.filler1)
                Riga += New String(TPGPG.RRBA)
                Riga += New String(TPGPG.RRBB)
                Riga += New String(TPGPG.RRBC)
                Riga += New String(TPGPG.RRBD)
                Riga += New String(TPGPG.RRBE)
                Riga += New String(TPGPG.RRBF)
                ' Filler fields are written like any other field; left unassigned, Riempi turns
                ' them into spaces, for example 68 spaces here.
                Riga += New String(TPGPG.Filler2)
                Riga += New String(TPGPG.RRBG)
                Riga += New String(TPGPG.Fil3)

                ' WriteLine adds the writer's line terminator, so each call produces exactly one
                ' line of the file.
                objStreamWriter.WriteLine(Riga)

            ' The fields joined here add up to 1+2+7+6+6+6+5+13+1+5+5+12+5+5+12+5+1+16+6+1 = 120
            ' characters. R10T, declared between R10Q and R10S, is padded by Riempi but not
            ' concatenated, so its value never reaches the file.
            Case "TPG10R"
                Riempi(TPG10)
                Riga = ""
                Riga = New String(TPG10.Filler3)
                Riga += New String(TPG10.R10A)
                Riga += New String(TPG10.R10B)
                Riga += New String(TPG10.R10C)
                Riga += New String(TPG10.R10D)
                Riga += New String(TPG10.R10E)
                Riga += New String(TPG10.R10F)
                Riga += New String(TPG10.R10G)
                Riga += New String(TPG10.R10H)
                Riga += New String(TPG10.R10I)
                Riga += New String(TPG10.R10L)
                Riga += New String(TPG10.R10M)
                Riga += New String(TPG10.R10N)
                Riga += New String(TPG10.R10O)
                Riga += New String(TPG10.R10P)
                Riga += New String(TPG10.R10V)
                Riga += New String(TPG10.R10U)
                Riga += New String(TPG10.R10Q)
                Riga += New String(TPG10.R10S)
                Riga += New String(TPG10.R10R)
                objStreamWriter.WriteLine(Riga)

            ' Five fields of 1+2+7+27+83 = 120 characters, in declaration order.
            Case "TPG16R"
                Riempi(TPG16)
                Riga = ""
                Riga = New String(TPG16.R16A)
                Riga += New String(TPG16.R16B)
                Riga += New String(TPG16.R16C)
                Riga += New String(TPG16.R16E)
                Riga += New String(TPG16.R16L)
                objStreamWriter.WriteLine(Riga)
            ' Same widths and order as TPG16R, 120 characters.
            Case "TPG17R"
                Riempi(TPG17)
                Riga = ""
                Riga = New String(TPG17.R17A)
                Riga += New String(TPG17.R17B)
                Riga += New String(TPG17.R17C)
                Riga += New String(TPG17.R17E)
                Riga += New String(TPG17.R17K)
                objStreamWriter.WriteLine(Riga)
            ' R20A to R20H add up to 1+2+7+30+30+30+16+4 = 120 characters. filler4, the
            ' structure's first field, is padded but not joined, so the line begins with R20A.
            Case "TPG20R"
                Riempi(TPG20)
                Riga = New String(TPG20.R20A)
                Riga += New String(TPG20.R20B)
                Riga += New String(TPG20.R20C)
                Riga += New String(TPG20.R20D)
                Riga += New String(TPG20.R20E)
                Riga += New String(TPG20.R20F)
                Riga += New String(TPG20.R20G)
                Riga += New String(TPG20.R20H)
                objStreamWriter.WriteLine(Riga)
            ' Same widths as the TPG20R line, 1+2+7+30+30+30+16+4 = 120 characters.
            Case "TPG30R"
                Riempi(TPG30)
                Riga = New String(TPG30.R30A)
                Riga += New String(TPG30.R30B)
                Riga += New String(TPG30.R30C)
                Riga += New String(TPG30.R30D)
                Riga += New String(TPG30.R30E)
                Riga += New String(TPG30.R30F)
                Riga += New String(TPG30.R30G)
                Riga += New String(TPG30.R30H)
                objStreamWriter.WriteLine(Riga)
            ' The fields add up to 1+2+7+30+5+25+5+20 = 95 characters, so this line is shorter
            ' than the 120 of the other record lines.
            Case "TPG40R"
                Riempi(TPG40)
                Riga = New String(TPG40.Filler8)
                Riga += New String(TPG40.R40A)
                Riga += New String(TPG40.R40B)
                Riga += New String(TPG40.R40C)
                Riga += New String(TPG40.R40D)
                Riga += New String(TPG40.R40E)
                Riga += New String(TPG40.R40F)
                Riga += New String(TPG40.filler9)
                objStreamWriter.WriteLine(Riga)
            ' 1+2+7+30+30+30+20 = 120 characters.
            Case "TPG50R"
                Riempi(TPG50)
                Riga = New String(TPG50.filler10)
                Riga += New String(TPG50.R50A)
                Riga += New String(TPG50.R50B)
                Riga += New String(TPG50.R50C)
                Riga += New String(TPG50.R50D)
                Riga += New String(TPG50.R50E)
                Riga += New String(TPG50.R50F)
                objStreamWriter.WriteLine(Riga)
            ' 1+2+7+10+20+15+10+6+9+6+34 = 120 characters, with a leading and a trailing filler.
            Case "TPG60R"
                Riempi(TPG60)
                Riga = New String(TPG60.Filler12)
                Riga += New String(TPG60.R60A)
                Riga += New String(TPG60.R60B)
                Riga += New String(TPG60.R60C)
                Riga += New String(TPG60.R60D)
                Riga += New String(TPG60.R60E)
                Riga += New String(TPG60.R60F)
                Riga += New String(TPG60.R60G)
                Riga += New String(TPG60.R60H)
                Riga += New String(TPG60.R60I)
                Riga += New String(TPG60.filler13)
                objStreamWriter.WriteLine(Riga)
            ' Only R70A and R70B carry data: 1+2+7, then the 110-character filler15, for 120 in
            ' all.
            Case "TPG70R"
                Riempi(TPG70)
                Riga = New String(TPG70.filler14)
                Riga += New String(TPG70.R70A)
                Riga += New String(TPG70.R70B)
                Riga += New String(TPG70.filler15)
                objStreamWriter.WriteLine(Riga)
            ' All fourteen fields are joined in declaration order: 1+2+5+5+6+20+6+7+15+15+7+24+1+6
            ' = 120 characters, including four fillers.
            Case "TPGEFR"
                Riempi(TPGEF)
                Riga = New String(TPGEF.filler16)
                Riga += New String(TPGEF.REFA)
                Riga += New String(TPGEF.REFB)
                Riga += New String(TPGEF.REFC)
                Riga += New String(TPGEF.REFD)
                Riga += New String(TPGEF.REFE)
                Riga += New String(TPGEF.filler17)
                Riga += New String(TPGEF.REFF)
                Riga += New String(TPGEF.REFG)
                Riga += New String(TPGEF.REFH)
                Riga += New String(TPGEF.REFI)
                Riga += New String(TPGEF.filler18)
                Riga += New String(TPGEF.REFJ)
                Riga += New String(TPGEF.filler19)
                objStreamWriter.WriteLine(Riga)

        End Select
        Dim d As Double

        d = Len(Riga)


    End Sub

    ''' <summary>
    ''' Pads each field of a record on the right with spaces to the width its VBFixedString gives,
    ''' as a fixed-length string does. A longer value is kept whole.
    ''' </summary>
    Private Sub Riempi(Of T As Structure)(ByRef Record As T)
        ' The record is boxed once, on purpose. FieldInfo.SetValue called on a structure directly
        ' would change a temporary boxed copy, and the assignment would be lost. Every field is
        ' set on this single box, which is then unboxed back into the ByRef Record, updating the
        ' caller's module-level variable.
        Dim Scatola As ValueType = Record
        ' GetFields returns the public instance fields, which here is every field. Each field is
        ' padded on its own, so the order they come back in doesn't matter.
        For Each Campo As Reflection.FieldInfo In GetType(T).GetFields()
            ' Every field must carry VBFixedString. Without it, GetCustomAttribute returns Nothing
            ' and reading Length throws NullReferenceException.
            Dim Larghezza As Integer = CType(Attribute.GetCustomAttribute(Campo, GetType(VBFixedStringAttribute)), VBFixedStringAttribute).Length
            ' A field that is still Nothing becomes an empty string, as New String does with a
            ' null array, and then pads to all spaces. For example, R10A (width 2) holding "7"
            ' becomes "7 ". A 3-character value in R10A stays 3 characters and pushes every later
            ' field one place to the right. The field always receives a new array, so an array the
            ' caller assigned is left as it was.
            Campo.SetValue(Scatola, New String(CType(Campo.GetValue(Scatola), Char())).PadRight(Larghezza).ToCharArray())
        Next
        ' Copies the padded fields back. Without this step the caller's record keeps its unpadded
        ' arrays and the line loses its fixed positions.
        Record = CType(Scatola, T)
    End Sub

    ''' <summary>
    ''' Returns the Abi of the contact whose idcontatto is Id_banca. It returns 0 when IsNt is True
    ''' for Id_banca, when no row matches, or when IsNt is True for the Abi column. The value is
    ''' converted to Integer on assignment, so leading zeros are lost: a column holding "01234"
    ''' returns 1234, and a fixed-width field needs the zeros added back. A value that can't convert
    ''' to Integer throws.
    ''' </summary>
    Function F_MioAbi() As Integer

        Dim xmioabi As New Integer

        xmioabi = 0


        ' The empty Then branch is the no-id case: no query runs and the function returns 0.
        If IsNt(Id_banca) = True Then

        Else

            Dim rs As ADODB.Recordset = New ADODB.Recordset
            With rs
                ' The id is joined straight into the SQL text. Select * fetches the whole
                ' contact row just to read one column. Each of these lookups runs its own query,
                ' so reading Abi, Cab, ccorrente and IBAN takes four round trips.
                .Open("Select * from contatti where idcontatto = " & Id_banca, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)

                ' EOF right after Open means no contact has that id. If more than one row matched,
                ' only the first one returned would be read.
                If .EOF = False Then
                    If IsNt(.Fields("Abi").Value) = False Then
                        xmioabi = .Fields("Abi").Value
                    End If
                End If

                ' Reached whether or not a row was found, so the recordset is closed on both
                ' paths.
                .Close()
            End With
        End If

        Return xmioabi

    End Function
    ''' <summary>
    ''' Same lookup as F_MioAbi, reading the Cab column. It returns 0 for no id, no row or an empty
    ''' column, and it loses leading zeros in the same way on conversion to Integer.
    ''' </summary>
    Function F_MioCab() As Integer

        Dim xmioabi As New Integer

        xmioabi = 0


        If IsNt(Id_banca) = True Then

        Else

            Dim rs As ADODB.Recordset = New ADODB.Recordset
            With rs
                .Open("Select * from contatti where idcontatto = " & Id_banca, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)

                If .EOF = False Then
                    If IsNt(.Fields("Cab").Value) = False Then
                        xmioabi = .Fields("Cab").Value
                    End If
                End If

                .Close()
            End With
        End If

        Return xmioabi

    End Function
    ''' <summary>
    ''' Same lookup as F_MioAbi, reading ccorrente. The account number is returned as the text
    ''' stored, leading zeros and letters included, and is empty when nothing is found.
    ''' </summary>
    Function F_MioCcorrente() As String

        Dim xmioabi As String

        xmioabi = ""


        ' When IsNt is True for Id_banca, the function returns the empty string without opening a
        ' recordset.
        If IsNt(Id_banca) = True Then

        Else

            Dim rs As ADODB.Recordset = New ADODB.Recordset
            With rs
                .Open("Select * from contatti where idcontatto = " & Id_banca, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)

                If .EOF = False Then
                    If IsNt(.Fields("ccorrente").Value) = False Then
                        xmioabi = .Fields("ccorrente").Value
                    End If
                End If

                .Close()
            End With
        End If

        Return xmioabi

    End Function

    ''' <summary>
    ''' Returns the IBAN of the Id_banca contact as stored, or an empty string when there is no id,
    ''' no row or an empty column. The text is neither checked nor reformatted here.
    ''' </summary>
    Function F_MioIBAN() As String

        ' Starts as an empty string, which is the result on every path where nothing is found.
        Dim xmioabi As New String("")


        If IsNt(Id_banca) = True Then

        Else

            Dim rs As ADODB.Recordset = New ADODB.Recordset
            With rs
                .Open("Select * from contatti where idcontatto = " & Id_banca, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)

                If .EOF = False Then
                    If IsNt(.Fields("IBAN").Value) = False Then
                        xmioabi = .Fields("IBAN").Value
                    End If
                End If

                .Close()
            End With
        End If

        Return xmioabi

    End Function

    ''' <summary>
    ''' Same as F_MioAbi, but for the contact id passed in instead of Id_banca. The Double is joined
    ''' into the SQL text, so a whole value such as 125 prints as "125" and matches that idcontatto.
    ''' C_Contatto is ByRef but never assigned, so the caller's variable keeps its value.
    ''' </summary>
    Function F_SuoAbi(ByRef C_Contatto As Double) As Integer

        Dim xmioabi As New Integer

        xmioabi = 0


        ' When IsNt is True for the id, the function returns 0 without querying.
        If IsNt(C_Contatto) = True Then

        Else

            Dim rs As ADODB.Recordset = New ADODB.Recordset
            With rs
                .Open("Select * from contatti where idcontatto = " & C_Contatto, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)

                If .EOF = False Then
                    If IsNt(.Fields("Abi").Value) = False Then
                        xmioabi = .Fields("Abi").Value
                    End If
                End If

                .Close()
            End With
        End If

        Return xmioabi

    End Function
    ''' <summary>
    ''' Cab of the contact C_Contatto, with the same 0 results and Integer conversion as F_SuoAbi.
    ''' </summary>
    Function F_SuoCab(ByRef C_Contatto As Double) As Integer

        Dim xmioabi As New Integer

        xmioabi = 0


        If IsNt(C_Contatto) = True Then

        Else

            Dim rs As ADODB.Recordset = New ADODB.Recordset
            With rs
                .Open("Select * from contatti where idcontatto = " & C_Contatto, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)

                If .EOF = False Then
                    If IsNt(.Fields("Cab").Value) = False Then
                        xmioabi = .Fields("Cab").Value
                    End If
                End If

                .Close()
            End With
        End If

        Return xmioabi

    End Function
    ''' <summary>
    ''' ccorrente of the given contact, as the text stored, as F_MioCcorrente returns it.
    ''' </summary>
    Function F_SuoCcorrente(ByRef C_Contatto As Double) As String

        Dim xmioabi As String

        xmioabi = ""


        If IsNt(C_Contatto) = True Then

        Else

            Dim rs As ADODB.Recordset = New ADODB.Recordset
            With rs
                .Open("Select * from contatti where idcontatto = " & C_Contatto, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)

                If .EOF = False Then
                    If IsNt(.Fields("ccorrente").Value) = False Then
                        xmioabi = .Fields("ccorrente").Value
                    End If
                End If

                .Close()
            End With
        End If

        Return xmioabi

    End Function
    ''' <summary>
    ''' IBAN of the contact C_Contatto as stored. It returns an empty string when IsNt is True for
    ''' the id, when no row matches, or when the column is empty.
    ''' </summary>
    Function F_SuoIBAN(ByRef C_Contatto As Double) As String

        Dim xmioabi As New String("")


        If IsNt(C_Contatto) = True Then

        Else

            Dim rs As ADODB.Recordset = New ADODB.Recordset
            With rs
                .Open("Select * from contatti where idcontatto = " & C_Contatto, cn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockPessimistic)

                If .EOF = False Then
                    If IsNt(.Fields("IBAN").Value) = False Then
                        xmioabi = .Fields("IBAN").Value
                    End If
                End If

                .Close()
            End With
        End If

        Return xmioabi

    End Function

    ''' <summary>
    ''' The MarshalAs and VBFixedString attributes neither allocate nor pad these arrays. Every
    ''' field is Nothing until the caller assigns it; AggiungiPagamento pads each one to its
    ''' VBFixedString width (Riempi) before the line is written.
    ''' </summary>
    Public Structure TPG10R
        ''' <summary>
        ''' SizeConst and VBFixedString give the same width on every field, but only VBFixedString
        ''' is read in this module, by Riempi. A width change therefore has to go into VBFixedString
        ''' to affect the written line.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=1), VBFixedString(1)> Public Filler3() As Char
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=2), VBFixedString(2)> Public R10A() As Char
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=7), VBFixedString(7)> Public R10B() As Char
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=6), VBFixedString(6)> Public R10C() As Char
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=6), VBFixedString(6)> Public R10D() As Char
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=6), VBFixedString(6)> Public R10E() As Char
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=5), VBFixedString(5)> Public R10F() As Char
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=13), VBFixedString(13)> Public R10G() As Char
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=1), VBFixedString(1)> Public R10H() As Char
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=5), VBFixedString(5)> Public R10I() As Char
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=5), VBFixedString(5)> Public R10L() As Char
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=12), VBFixedString(12)> Public R10M() As Char
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=5), VBFixedString(5)> Public R10N() As Char
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=5), VBFixedString(5)> Public R10O() As Char
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=12), VBFixedString(12)> Public R10P() As Char
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=5), VBFixedString(5)> Public R10V() As Char
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=1), VBFixedString(1)> Public R10U() As Char
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=16), VBFixedString(16)> Public R10Q() As Char
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=1), VBFixedString(1)> Public R10T() As Char
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=6), VBFixedString(6)> Public R10S() As Char
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=1), VBFixedString(1)> Public R10R() As Char
    End Structure

    ''' <summary>
    ''' Widths 1, 2, 7, 27 and 83, for 120 characters in all. AggiungiPagamento writes all five
    ''' fields.
    ''' </summary>
    Public Structure TPG16R
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=1), VBFixedString(1)> Public R16A() As Char
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=2), VBFixedString(2)> Public R16B() As Char
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=7), VBFixedString(7)> Public R16C() As Char
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=27), VBFixedString(27)> Public R16E() As Char
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=83), VBFixedString(83)> Public R16L() As Char
    End Structure

    ''' <summary>
    ''' Same widths as TPG16R. Its last field is R17K where TPG16R has R16L.
    ''' </summary>
    Public Structure TPG17R
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=1), VBFixedString(1)> Public R17A() As Char
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=2), VBFixedString(2)> Public R17B() As Char
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=7), VBFixedString(7)> Public R17C() As Char
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=27), VBFixedString(27)> Public R17E() As Char
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=83), VBFixedString(83)> Public R17K() As Char
    End Structure

    ''' <summary>
    ''' Declares 121 characters, but AggiungiPagamento skips filler4, so 120 reach the file. R20A to
    ''' R20H have the same widths as R30A to R30H of TPG30R.
    ''' </summary>
    Public Structure TPG20R
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=1), VBFixedString(1)> Public filler4() As Char
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=1), VBFixedString(1)> Public R20A() As Char
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=2), VBFixedString(2)> Public R20B() As Char
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=7), VBFixedString(7)> Public R20C() As Char
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=30), VBFixedString(30)> Public R20D() As Char
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=30), VBFixedString(30)> Public R20E() As Char
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=30), VBFixedString(30)> Public R20F() As Char
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=16), VBFixedString(16)> Public R20G() As Char
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=4), VBFixedString(4)> Public R20H() As Char
    End Structure

    ''' <summary>
    ''' 120 characters, every field written in declaration order.
    ''' </summary>
    Public Structure TPG30R
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=1), VBFixedString(1)> Public R30A() As Char
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=2), VBFixedString(2)> Public R30B() As Char
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=7), VBFixedString(7)> Public R30C() As Char
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=30), VBFixedString(30)> Public R30D() As Char
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=30), VBFixedString(30)> Public R30E() As Char
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=30), VBFixedString(30)> Public R30F() As Char
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=16), VBFixedString(16)> Public R30G() As Char
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=4), VBFixedString(4)> Public R30H() As Char
    End Structure

    ''' <summary>
    ''' Widths add up to 95 characters, including the 20-character filler9 at the end.
    ''' </summary>
    Public Structure TPG40R
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=1), VBFixedString(1)> Public Filler8() As Char
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=2), VBFixedString(2)> Public R40A() As Char
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=7), VBFixedString(7)> Public R40B() As Char
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=30), VBFixedString(30)> Public R40C() As Char
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=5), VBFixedString(5)> Public R40D() As Char
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=25), VBFixedString(25)> Public R40E() As Char
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=5), VBFixedString(5)> Public R40F() As Char
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=20), VBFixedString(20)> Public filler9() As Char
    End Structure

    ''' <summary>
    ''' 120 characters, written in declaration order after the 1-character filler10.
    ''' </summary>
    Public Structure TPG50R
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=1), VBFixedString(1)> Public filler10() As Char
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=2), VBFixedString(2)> Public R50A() As Char
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=7), VBFixedString(7)> Public R50B() As Char
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=30), VBFixedString(30)> Public R50C() As Char
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=30), VBFixedString(30)> Public R50D() As Char
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=30), VBFixedString(30)> Public R50E() As Char
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=20), VBFixedString(20)> Public R50F() As Char
    End Structure

    ''' <summary>
    ''' 120 characters, with filler13 taking the last 34 positions.
    ''' </summary>
    Public Structure TPG60R
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=1), VBFixedString(1)> Public Filler12() As Char
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=2), VBFixedString(2)> Public R60A() As Char
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=7), VBFixedString(7)> Public R60B() As Char
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=10), VBFixedString(10)> Public R60C() As Char
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=20), VBFixedString(20)> Public R60D() As Char
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=15), VBFixedString(15)> Public R60E() As Char
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=10), VBFixedString(10)> Public R60F() As Char
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=6), VBFixedString(6)> Public R60G() As Char
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=9), VBFixedString(9)> Public R60H() As Char
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=6), VBFixedString(6)> Public R60I() As Char
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=34), VBFixedString(34)> Public filler13() As Char
    End Structure

    ''' <summary>
    ''' 120 characters, 110 of them in filler15.
    ''' </summary>
    Public Structure TPG70R
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=1), VBFixedString(1)> Public filler14() As Char
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=2), VBFixedString(2)> Public R70A() As Char
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=7), VBFixedString(7)> Public R70B() As Char
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=110), VBFixedString(110)> Public filler15() As Char
    End Structure

    ''' <summary>
    ''' 120 characters, written in declaration order, with fillers at four positions.
    ''' </summary>
    Public Structure TPGEFR
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=1), VBFixedString(1)> Public filler16() As Char
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=2), VBFixedString(2)> Public REFA() As Char
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=5), VBFixedString(5)> Public REFB() As Char
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=5), VBFixedString(5)> Public REFC() As Char
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=6), VBFixedString(6)> Public REFD() As Char
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=20), VBFixedString(20)> Public REFE() As Char
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=6), VBFixedString(6)> Public filler17() As Char
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=7), VBFixedString(7)> Public REFF() As Char
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=15), VBFixedString(15)> Public REFG() As Char
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=15), VBFixedString(15)> Public REFH() As Char
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=7), VBFixedString(7)> Public REFI() As Char
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=24), VBFixedString(24)> Public filler18() As Char
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=1), VBFixedString(1)> Public REFJ() As Char
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=6), VBFixedString(6)> Public filler19() As Char
    End Structure

    ''' <summary>
    ''' The widths add up to 1+2+5+5+6+20+6+68+1+6 = 120 characters. AggiungiPagamento pads a
    ''' shorter value to its width but trims nothing.
    ''' </summary>
    Public Structure TPGPGR
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=1), VBFixedString(1)> Public filler1() As Char
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=2), VBFixedString(2)> Public RRBA() As Char
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=5), VBFixedString(5)> Public RRBB() As Char
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=5), VBFixedString(5)> Public RRBC() As Char
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=6), VBFixedString(6)> Public RRBD() As Char
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=20), VBFixedString(20)> Public RRBE() As Char
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=6), VBFixedString(6)> Public RRBF() As Char
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=68), VBFixedString(68)> Public Filler2() As Char
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=1), VBFixedString(1)> Public RRBG() As Char
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=6), VBFixedString(6)> Public Fil3() As Char
    End Structure

End Module
