' Describes one fixed-width text record as a structure of character arrays whose lengths are set
' by attributes rather than by the arrays themselves. Each field carries its width twice: once as
' MarshalAs ByValArray SizeConst for marshaling, and once as VBFixedString for Visual Basic
' fixed-length handling. Both numbers must agree for a field to span the same positions in either
' view. The record is one leading character, seventy pairs of 8 and 16 characters, a filler, a
' control character and a two-character line ending, summing to 1 + 70 * 24 + 116 + 1 + 2 = 1800
' positions. The structure holds only data, and whatever fills or reads it relies on field order
' and these widths.
Imports System.Runtime.InteropServices
Partial Module ElenchiIva
    ''' <summary>
    ''' Sequential layout makes declaration order the field order in the record. Moving, inserting
    ''' or removing a field shifts the start of every field after it, so records written before the
    ''' change would no longer read back into the same fields.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential)>
    Public Structure RtCli
        ''' <summary>
        ''' Position 1 of the record. Every pair field starts after this single character, which is
        ''' why the pair offsets below begin at 2 rather than 1.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=1), VBFixedString(1)> Public RC0() As Char
        ''' <summary>
        ''' Pairs follow a fixed pattern: RCn1 is the 8-character field of pair n and RCn2 is its
        ''' 16-character field. Pair n starts at position 2 + (n - 1) * 24. Pair 1 therefore covers
        ''' positions 2-9 and 10-25.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=8), VBFixedString(8)> Public RC11() As Char
        ''' <summary>
        ''' The width in SizeConst and VBFixedString only describes the field. A new RtCli starts
        ''' with every array field set to Nothing, so code that builds a record has to create each
        ''' array at its declared length first, which is 16 characters for this field.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=16), VBFixedString(16)> Public RC12() As Char
        ''' <summary>
        ''' Pair 2 starts at position 2 + 24 = 26, so RC21 covers 26-33 and RC22 covers 34-49. Each
        ''' later pair moves another 24 positions along.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=8), VBFixedString(8)> Public RC21() As Char
        ''' <summary>
        ''' Every pair is 8 + 16 = 24 characters wide, so the pair holding any position p from 2 to
        ''' 1681 is (p - 2) \ 24 + 1. Position 34, where this field starts, gives 32 \ 24 + 1 = 2.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=16), VBFixedString(16)> Public RC22() As Char
        ''' <summary>
        ''' Field names are RC, then the pair number, then 1 or 2 for the half, so only the last
        ''' digit picks the half. RC31 is the first half of pair 3 and starts at 2 + 2 * 24 = 50,
        ''' and further down RC101 is pair 10, not pair 1.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=8), VBFixedString(8)> Public RC31() As Char
        ''' <summary>
        ''' RtCli is a value type but its fields are arrays, so assigning one RtCli to another
        ''' copies only the array references. Both copies then share the same characters, and a
        ''' separate record needs fresh arrays. This field spans positions 58-73.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=16), VBFixedString(16)> Public RC32() As Char
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=8), VBFixedString(8)> Public RC41() As Char
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=16), VBFixedString(16)> Public RC42() As Char
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=8), VBFixedString(8)> Public RC51() As Char
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=16), VBFixedString(16)> Public RC52() As Char
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=8), VBFixedString(8)> Public RC61() As Char
        ''' <summary>
        ''' The second half of pair n starts 8 positions into the pair, at 2 + (n - 1) * 24 + 8 =
        ''' 24n - 14. For pair 6 that is 144 - 14 = 130, so RC62 covers 130-145, directly after RC61
        ''' at 122-129.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=16), VBFixedString(16)> Public RC62() As Char
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=8), VBFixedString(8)> Public RC71() As Char
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=16), VBFixedString(16)> Public RC72() As Char
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=8), VBFixedString(8)> Public RC81() As Char
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=16), VBFixedString(16)> Public RC82() As Char
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=8), VBFixedString(8)> Public RC91() As Char
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=16), VBFixedString(16)> Public RC92() As Char
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=8), VBFixedString(8)> Public RC101() As Char
        ''' <summary>
        ''' Pair 10 starts at 2 + 9 * 24 = 218, so RC101 covers 218-225 and RC102 covers 226-241.
        ''' Any pair n ends at 24n + 1, here 241, which gives a quick check after changing a width.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=16), VBFixedString(16)> Public RC102() As Char
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=8), VBFixedString(8)> Public RC111() As Char
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=16), VBFixedString(16)> Public RC112() As Char
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=8), VBFixedString(8)> Public RC121() As Char
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=16), VBFixedString(16)> Public RC122() As Char
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=8), VBFixedString(8)> Public RC131() As Char
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=16), VBFixedString(16)> Public RC132() As Char
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=8), VBFixedString(8)> Public RC141() As Char
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=16), VBFixedString(16)> Public RC142() As Char
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=8), VBFixedString(8)> Public RC151() As Char
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=16), VBFixedString(16)> Public RC152() As Char
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=8), VBFixedString(8)> Public RC161() As Char
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=16), VBFixedString(16)> Public RC162() As Char
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=8), VBFixedString(8)> Public RC171() As Char
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=16), VBFixedString(16)> Public RC172() As Char
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=8), VBFixedString(8)> Public RC181() As Char
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=16), VBFixedString(16)> Public RC182() As Char
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=8), VBFixedString(8)> Public RC191() As Char
        ''' <summary>
        ''' Pair 19 occupies 434-457, with RC191 at 434-441 and this 16-character half at 442-457.
        ''' Changing either width in one pair by k characters moves every field after it by k,
        ''' including RCCont and RCLF.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=16), VBFixedString(16)> Public RC192() As Char
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=8), VBFixedString(8)> Public RC201() As Char
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=16), VBFixedString(16)> Public RC202() As Char
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=8), VBFixedString(8)> Public RC211() As Char
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=16), VBFixedString(16)> Public RC212() As Char
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=8), VBFixedString(8)> Public RC221() As Char
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=16), VBFixedString(16)> Public RC222() As Char
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=8), VBFixedString(8)> Public RC231() As Char
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=16), VBFixedString(16)> Public RC232() As Char
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=8), VBFixedString(8)> Public RC241() As Char
        ''' <summary>
        ''' Pair 24 covers 554-577, and this half starts at 24 * 24 - 14 = 562. The pairs differ
        ''' only in their names, so the layout stays right only while each 8-character field comes
        ''' directly before its 16-character partner.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=16), VBFixedString(16)> Public RC242() As Char
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=8), VBFixedString(8)> Public RC251() As Char
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=16), VBFixedString(16)> Public RC252() As Char
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=8), VBFixedString(8)> Public RC261() As Char
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=16), VBFixedString(16)> Public RC262() As Char
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=8), VBFixedString(8)> Public RC271() As Char
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=16), VBFixedString(16)> Public RC272() As Char
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=8), VBFixedString(8)> Public RC281() As Char
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=16), VBFixedString(16)> Public RC282() As Char
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=8), VBFixedString(8)> Public RC291() As Char
        ''' <summary>
        ''' Pair 29 covers 674-697, with RC291 at 674-681 and RC292 at 682-697. Reordering two whole
        ''' pairs keeps the record at 1800 positions but still changes which data each name reads.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=16), VBFixedString(16)> Public RC292() As Char
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=8), VBFixedString(8)> Public RC301() As Char
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=16), VBFixedString(16)> Public RC302() As Char
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=8), VBFixedString(8)> Public RC311() As Char
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=16), VBFixedString(16)> Public RC312() As Char
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=8), VBFixedString(8)> Public RC321() As Char
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=16), VBFixedString(16)> Public RC322() As Char
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=8), VBFixedString(8)> Public RC331() As Char
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=16), VBFixedString(16)> Public RC332() As Char
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=8), VBFixedString(8)> Public RC341() As Char
        ''' <summary>
        ''' Pair 34 ends at 24 * 34 + 1 = 817, with this field at 802-817. Pair 35 then ends at 841,
        ''' the point where half of the seventy pairs have been laid out.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=16), VBFixedString(16)> Public RC342() As Char
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=8), VBFixedString(8)> Public RC351() As Char
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=16), VBFixedString(16)> Public RC352() As Char
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=8), VBFixedString(8)> Public RC361() As Char
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=16), VBFixedString(16)> Public RC362() As Char
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=8), VBFixedString(8)> Public RC371() As Char
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=16), VBFixedString(16)> Public RC372() As Char
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=8), VBFixedString(8)> Public RC381() As Char
        ''' <summary>
        ''' Pair 38 covers 890-913, with this half at 898-913. Reading the pair number back from
        ''' position 900 gives (900 - 2) \ 24 + 1 = 37 + 1 = 38, which matches.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=16), VBFixedString(16)> Public RC382() As Char
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=8), VBFixedString(8)> Public RC391() As Char
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=16), VBFixedString(16)> Public RC392() As Char
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=8), VBFixedString(8)> Public RC401() As Char
        ''' <summary>
        ''' Pair 40 starts at 2 + 39 * 24 = 938, so RC401 is 938-945 and RC402 is 946-961. The first
        ''' forty pairs take 40 * 24 = 960 positions after RC0, which is why this one ends at 1 +
        ''' 960 = 961.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=16), VBFixedString(16)> Public RC402() As Char
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=8), VBFixedString(8)> Public RC411() As Char
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=16), VBFixedString(16)> Public RC412() As Char
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=8), VBFixedString(8)> Public RC421() As Char
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=16), VBFixedString(16)> Public RC422() As Char
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=8), VBFixedString(8)> Public RC431() As Char
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=16), VBFixedString(16)> Public RC432() As Char
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=8), VBFixedString(8)> Public RC441() As Char
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=16), VBFixedString(16)> Public RC442() As Char
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=8), VBFixedString(8)> Public RC451() As Char
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=16), VBFixedString(16)> Public RC452() As Char
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=8), VBFixedString(8)> Public RC461() As Char
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=16), VBFixedString(16)> Public RC462() As Char
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=8), VBFixedString(8)> Public RC471() As Char
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=16), VBFixedString(16)> Public RC472() As Char
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=8), VBFixedString(8)> Public RC481() As Char
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=16), VBFixedString(16)> Public RC482() As Char
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=8), VBFixedString(8)> Public RC491() As Char
        ''' <summary>
        ''' Pair 49 covers 1154-1177. RC492 starts at 24 * 49 - 14 = 1162 and ends 16 positions
        ''' later at 1177, and pair 50 begins at the next position.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=16), VBFixedString(16)> Public RC492() As Char
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=8), VBFixedString(8)> Public RC501() As Char
        ''' <summary>
        ''' Pair 50 covers 1178-1201, with RC501 at 1178-1185 and RC502 at 1186-1201. Across the
        ''' record the 16-character halves take 70 * 16 = 1120 positions and the 8-character halves
        ''' 70 * 8 = 560, together the 1680 the pairs occupy.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=16), VBFixedString(16)> Public RC502() As Char
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=8), VBFixedString(8)> Public RC511() As Char
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=16), VBFixedString(16)> Public RC512() As Char
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=8), VBFixedString(8)> Public RC521() As Char
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=16), VBFixedString(16)> Public RC522() As Char
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=8), VBFixedString(8)> Public RC531() As Char
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=16), VBFixedString(16)> Public RC532() As Char
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=8), VBFixedString(8)> Public RC541() As Char
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=16), VBFixedString(16)> Public RC542() As Char
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=8), VBFixedString(8)> Public RC551() As Char
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=16), VBFixedString(16)> Public RC552() As Char
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=8), VBFixedString(8)> Public RC561() As Char
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=16), VBFixedString(16)> Public RC562() As Char
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=8), VBFixedString(8)> Public RC571() As Char
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=16), VBFixedString(16)> Public RC572() As Char
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=8), VBFixedString(8)> Public RC581() As Char
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=16), VBFixedString(16)> Public RC582() As Char
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=8), VBFixedString(8)> Public RC591() As Char
        ''' <summary>
        ''' Pair 59 covers 1394-1417, with RC591 at 1394-1401 and RC592 at 1402-1417. Each span
        ''' follows from the same 24-character step, so any pair can be located from its number
        ''' without counting the declarations above it.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=16), VBFixedString(16)> Public RC592() As Char
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=8), VBFixedString(8)> Public RC601() As Char
        ''' <summary>
        ''' Pair 60 starts at 2 + 59 * 24 = 1418, so RC601 is 1418-1425 and RC602 is 1426-1441. That
        ''' leaves ten pairs, 240 positions, before the filler begins at 1682.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=16), VBFixedString(16)> Public RC602() As Char
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=8), VBFixedString(8)> Public RC611() As Char
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=16), VBFixedString(16)> Public RC612() As Char
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=8), VBFixedString(8)> Public RC621() As Char
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=16), VBFixedString(16)> Public RC622() As Char
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=8), VBFixedString(8)> Public RC631() As Char
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=16), VBFixedString(16)> Public RC632() As Char
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=8), VBFixedString(8)> Public RC641() As Char
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=16), VBFixedString(16)> Public RC642() As Char
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=8), VBFixedString(8)> Public RC651() As Char
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=16), VBFixedString(16)> Public RC652() As Char
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=8), VBFixedString(8)> Public RC661() As Char
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=16), VBFixedString(16)> Public RC662() As Char
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=8), VBFixedString(8)> Public RC671() As Char
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=16), VBFixedString(16)> Public RC672() As Char
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=8), VBFixedString(8)> Public RC681() As Char
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=16), VBFixedString(16)> Public RC682() As Char
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=8), VBFixedString(8)> Public RC691() As Char
        ''' <summary>
        ''' Pair 69 ends at 24 * 69 + 1 = 1657, with RC691 at 1634-1641 and RC692 at 1642-1657.
        ''' Removing the closing pair would make this the last field before the filler.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=16), VBFixedString(16)> Public RC692() As Char
        ''' <summary>
        ''' Pair 70 starts at position 2 + 69 * 24 = 1658. RC701 covers 1658-1665 and RC702 covers
        ''' 1666-1681, which is where the last pair ends.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=8), VBFixedString(8)> Public RC701() As Char
        ''' <summary>
        ''' RC702 ends at 1681 because the seventy pairs take 70 * 24 = 1680 positions after the
        ''' single RC0 character. The filler, control character and line ending then add 116 + 1 + 2
        ''' = 119 to reach 1800.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=16), VBFixedString(16)> Public RC702() As Char
        ''' <summary>
        ''' The filler covers positions 1682-1797. It pads the pairs out to the fixed record width.
        ''' Adding or dropping a pair means changing this size by 24 in the other direction,
        ''' otherwise the record length moves away from 1800.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=116), VBFixedString(116)> Public RCFille() As Char
        ''' <summary>
        ''' The control character sits at position 1798, after the filler and before the line
        ''' ending. Reading a record back depends on it staying at exactly this offset.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=1), VBFixedString(1)> Public RCCont() As Char
        ''' <summary>
        ''' The last two positions of the record, 1799-1800. Because the line ending is part of the
        ''' structure, each record written this way carries its own terminator and needs no separate
        ''' line break between records.
        ''' </summary>
        <MarshalAs(UnmanagedType.ByValArray, sizeconst:=2), VBFixedString(2)> Public RCLF() As Char
    End Structure
End Module
