' Three fixed-width text records are declared here as structures of character arrays. Each field
' carries two sizes that agree on every field: a MarshalAs ByValArray size, used by interop
' marshalling, and a VBFixedString length, used by Visual Basic file I/O. RCoda and RTO share one
' layout field for field, while Riep1 splits the same total width differently, so each structure
' sums to 1800 characters. None of the structures allocates its arrays, so a new instance holds
' Nothing in every field, and code that fills one must create each array at its stated length to
' keep the record's width.
Imports System.Runtime.InteropServices

Partial Module ElenchiIva
    ''' <summary>
    ''' Record of 26 fields totalling 1800 characters: the first 23 widths,
    ''' 1+3+2+2+16+11+26+25+1+8+40+2+70+40+2+16+4+4+4+16+5+1+8, add up to 307, and then come 1490, 1
    ''' and 2. Changing any width shifts every later field and changes the total length.
    ''' </summary>
    Public Structure RCoda
        ''' <summary>
        ''' Fields declared with Dim in a Structure are public, and their declaration order is their
        ''' order in the record, since Visual Basic structures get sequential layout by default;
        ''' reordering these lines moves data to different offsets.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=1), VBFixedString(1)> Dim R1() As Char
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=3), VBFixedString(3)> Dim R2() As Char
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=2), VBFixedString(2)> Dim R3() As Char
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=2), VBFixedString(2)> Dim R4() As Char
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=16), VBFixedString(16)> Dim R5() As Char
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=11), VBFixedString(11)> Dim R6() As Char
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=26), VBFixedString(26)> Dim R7() As Char
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=25), VBFixedString(25)> Dim R8() As Char
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=1), VBFixedString(1)> Dim R9() As Char
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=8), VBFixedString(8)> Dim R10() As Char
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=40), VBFixedString(40)> Dim R11() As Char
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=2), VBFixedString(2)> Dim R12() As Char
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=70), VBFixedString(70)> Dim R13() As Char
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=40), VBFixedString(40)> Dim R14() As Char
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=2), VBFixedString(2)> Dim R15() As Char
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=16), VBFixedString(16)> Dim R16() As Char
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=4), VBFixedString(4)> Dim R17() As Char
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=4), VBFixedString(4)> Dim R18() As Char
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=4), VBFixedString(4)> Dim R19() As Char
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=16), VBFixedString(16)> Dim R20() As Char
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=5), VBFixedString(5)> Dim R21() As Char
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=1), VBFixedString(1)> Dim R22() As Char
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=8), VBFixedString(8)> Dim R23() As Char
        ''' <summary>
        ''' The widest field, running from character offset 307 to offset 1796, so R25 begins at
        ''' offset 1797 and R26 at 1798.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=1490), VBFixedString(1490)> Dim R24() As Char
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=1), VBFixedString(1)> Dim R25() As Char
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=2), VBFixedString(2)> Dim R26() As Char
    End Structure

    ''' <summary>
    ''' Same 26 widths, in the same order, as RCoda, so every field of one record sits at the same
    ''' offset as the matching field of the other; a width changed in one structure but not the
    ''' other makes the two stop lining up.
    ''' </summary>
    Public Structure RTO
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=1), VBFixedString(1)> Dim R1() As Char
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=3), VBFixedString(3)> Dim R2() As Char
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=2), VBFixedString(2)> Dim R3() As Char
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=2), VBFixedString(2)> Dim R4() As Char
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=16), VBFixedString(16)> Dim R5() As Char
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=11), VBFixedString(11)> Dim R6() As Char
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=26), VBFixedString(26)> Dim R7() As Char
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=25), VBFixedString(25)> Dim R8() As Char
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=1), VBFixedString(1)> Dim R9() As Char
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=8), VBFixedString(8)> Dim R10() As Char
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=40), VBFixedString(40)> Dim R11() As Char
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=2), VBFixedString(2)> Dim R12() As Char
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=70), VBFixedString(70)> Dim R13() As Char
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=40), VBFixedString(40)> Dim R14() As Char
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=2), VBFixedString(2)> Dim R15() As Char
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=16), VBFixedString(16)> Dim R16() As Char
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=4), VBFixedString(4)> Dim R17() As Char
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=4), VBFixedString(4)> Dim R18() As Char
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=4), VBFixedString(4)> Dim R19() As Char
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=16), VBFixedString(16)> Dim R20() As Char
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=5), VBFixedString(5)> Dim R21() As Char
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=1), VBFixedString(1)> Dim R22() As Char
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=8), VBFixedString(8)> Dim R23() As Char
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=1490), VBFixedString(1490)> Dim R24() As Char
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=1), VBFixedString(1)> Dim R25() As Char
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=2), VBFixedString(2)> Dim R26() As Char
    End Structure

    ''' <summary>
    ''' Record of 28 fields that also totals 1800 characters: 1 + 8 + 8 = 17, then twenty-two
    ''' 20-character fields add 440 to reach 457, and then come 1340, 1 and 2.
    ''' </summary>
    Public Structure Riep1
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=1), VBFixedString(1)> Dim R1() As Char
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=8), VBFixedString(8)> Dim R2() As Char
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=8), VBFixedString(8)> Dim R3() As Char
        ''' <summary>
        ''' First of the twenty-two equal 20-character fields, R4 through R25; field R(4+k) starts
        ''' at offset 17 + 20k, so R4 starts at 17 and R25 at 437, ending at 456.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=20), VBFixedString(20)> Dim R4() As Char
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=20), VBFixedString(20)> Dim R5() As Char
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=20), VBFixedString(20)> Dim R6() As Char
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=20), VBFixedString(20)> Dim R7() As Char
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=20), VBFixedString(20)> Dim R8() As Char
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=20), VBFixedString(20)> Dim R9() As Char
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=20), VBFixedString(20)> Dim R10() As Char
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=20), VBFixedString(20)> Dim R11() As Char
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=20), VBFixedString(20)> Dim R12() As Char
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=20), VBFixedString(20)> Dim R13() As Char
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=20), VBFixedString(20)> Dim R14() As Char
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=20), VBFixedString(20)> Dim R15() As Char
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=20), VBFixedString(20)> Dim R16() As Char
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=20), VBFixedString(20)> Dim R17() As Char
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=20), VBFixedString(20)> Dim R18() As Char
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=20), VBFixedString(20)> Dim R19() As Char
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=20), VBFixedString(20)> Dim R20() As Char
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=20), VBFixedString(20)> Dim R21() As Char
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=20), VBFixedString(20)> Dim R22() As Char
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=20), VBFixedString(20)> Dim R23() As Char
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=20), VBFixedString(20)> Dim R24() As Char
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=20), VBFixedString(20)> Dim R25() As Char
        ''' <summary>
        ''' Spans offsets 457 to 1796 and fills the record out so that R27 sits at offset 1797 and
        ''' R28 at 1798, the same positions and widths as R25 and R26 in RCoda and RTO.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=1340), VBFixedString(1340)> Dim R26() As Char
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=1), VBFixedString(1)> Dim R27() As Char
        <MarshalAs(UnmanagedType.ByValArray, SizeConst:=2), VBFixedString(2)> Dim R28() As Char
    End Structure

End Module
