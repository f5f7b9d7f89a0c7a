Imports System.Runtime.InteropServices

Namespace PaletteEditing
''' <summary>
''' Serves each fixed text by number through GetString0 to GetString286. Each method decodes its
''' entry on the first call and returns the cached string afterwards. The layout attribute governs
''' instance fields only, and this class declares none, so it has no effect on the shared members.
''' </summary>
<StructLayout(LayoutKind.Auto, CharSet:=CharSet.Auto)> _
Friend Class StringTable
    
    
    ''' <summary>
    ''' The shared constructor fills and decodes this array, and from then on it holds the UTF-8
    ''' text of all entries, which Decode slices by offset and count. It is Friend, so other code in
    ''' the assembly can reach it. An entry that is already cached keeps its text whatever happens
    ''' to the array later. An entry not yet cached decodes whatever the array holds when it is
    ''' first requested.
    ''' </summary>
    Friend Shared EncodedBytes As Byte()
    
    ''' <summary>
    ''' There is one slot per entry. New String(286) creates 287 slots, indices 0 to 286, matching
    ''' GetString0 to GetString286. A new entry needs this bound raised, or its Cache access throws
    ''' IndexOutOfRangeException. The only sign that a slot is filled is that it is not Nothing.
    ''' </summary>
    Friend Shared Cache As String() = New String(286) {}

    
    ''' <summary>
    ''' Decodes count bytes starting at offset and stores the result in slot index, so later calls
    ''' return the stored string without decoding again. The caller must pass an index and a byte
    ''' range that belong together; nothing here checks that the range matches the slot.
    ''' </summary>
    Private Shared Function Decode(index As System.Int32, offset As System.Int32, count As System.Int32) As String
        ' Offset and count are byte positions, not character positions, because UTF-8 uses one to
        ' four bytes per character. A range that starts or ends inside a multi-byte character
        ' decodes that character as U+FFFD instead of failing. A range that runs past the end of
        ' the array throws ArgumentOutOfRangeException.
        Dim text As String = System.Text.Encoding.UTF8.GetString(EncodedBytes, offset, count)
        ' The cache write takes no lock. If two threads miss the same slot at once, both decode
        ' and both store. Each receives a string with the same content and the later store wins,
        ' so the race costs only a repeated decode.
        Cache(index) = text
        ' The caller gets the string this call decoded, not a fresh read of Cache(index). So if
        ' another thread stores its own copy into the slot between the two steps, this caller
        ' still receives a string with the same content.
        Return text
    End Function

    
    ''' <summary>
    ''' The class is Friend, so these Public methods are usable only from code in the same assembly.
    ''' The first call to any of them runs the Shared constructor before Cache(0) is read, so Decode
    ''' always sees text that has already been decoded.
    ''' </summary>
    Public Shared Function GetString0() As String
        ' Every GetStringN follows this pattern: a slot holding Nothing has not been decoded yet,
        ' so Decode fills it, and any other value is returned as it is. Entry 0 starts at offset 0
        ' and takes 9 bytes, so entry 1 starts at 0 + 9 = 9, and entry 2 at 9 + 9 = 18. Every
        ' entry starts where the one before it ended.
        Return If((Cache(0) Is Nothing), Decode(0, 0, 9), Cache(0))
    End Function

    
    ''' <summary>
    ''' Bytes 9 through 17. The slot index appears three times here, and all three must match. If
    ''' Decode were given 2, the text would land in slot 2, slot 1 would stay Nothing, and this
    ''' method would decode again on every call.
    ''' </summary>
    Public Shared Function GetString1() As String
        Return If((Cache(1) Is Nothing), Decode(1, 9, 9), Cache(1))
    End Function

    
    ''' <summary>
    ''' Ten bytes, 18 through 27. 18 + 10 = 28, which is where entry 3 begins.
    ''' </summary>
    Public Shared Function GetString2() As String
        Return If((Cache(2) Is Nothing), Decode(2, 18, 10), Cache(2))
    End Function

    
    ''' <summary>
    ''' Seven bytes, 28 through 34. The returned string never has more characters than the byte
    ''' count, because each UTF-8 sequence yields at most as many UTF-16 characters as it has bytes.
    ''' </summary>
    Public Shared Function GetString3() As String
        Return If((Cache(3) Is Nothing), Decode(3, 28, 7), Cache(3))
    End Function

    
    ''' <summary>
    ''' Bytes 35 through 45. 35 + 11 = 46 gives entry 5's offset.
    ''' </summary>
    Public Shared Function GetString4() As String
        Return If((Cache(4) Is Nothing), Decode(4, 35, 11), Cache(4))
    End Function

    
    ''' <summary>
    ''' Five bytes, 46 through 50, ending where entry 6 starts at 51.
    ''' </summary>
    Public Shared Function GetString5() As String
        Return If((Cache(5) Is Nothing), Decode(5, 46, 5), Cache(5))
    End Function

    
    ''' <summary>
    ''' Thirteen bytes, 51 through 63. 51 + 13 = 64 is the next offset.
    ''' </summary>
    Public Shared Function GetString6() As String
        Return If((Cache(6) Is Nothing), Decode(6, 51, 13), Cache(6))
    End Function

    
    ''' <summary>
    ''' Four bytes, 64 through 67. If multibyte characters occur, the string can be shorter than 4
    ''' characters.
    ''' </summary>
    Public Shared Function GetString7() As String
        Return If((Cache(7) Is Nothing), Decode(7, 64, 4), Cache(7))
    End Function

    
    ''' <summary>
    ''' Bytes 68 through 72. 68 + 5 = 73.
    ''' </summary>
    Public Shared Function GetString8() As String
        Return If((Cache(8) Is Nothing), Decode(8, 68, 5), Cache(8))
    End Function

    
    ''' <summary>
    ''' Six bytes, 73 through 78. Entry 10 follows at 79.
    ''' </summary>
    Public Shared Function GetString9() As String
        Return If((Cache(9) Is Nothing), Decode(9, 73, 6), Cache(9))
    End Function

    
    ''' <summary>
    ''' Six bytes, 79 through 84. It is the same size as entry 9, but its byte positions, and so its
    ''' keys, are different.
    ''' </summary>
    Public Shared Function GetString10() As String
        Return If((Cache(10) Is Nothing), Decode(10, 79, 6), Cache(10))
    End Function

    
    ''' <summary>
    ''' Bytes 85 through 91. 85 + 7 = 92.
    ''' </summary>
    Public Shared Function GetString11() As String
        Return If((Cache(11) Is Nothing), Decode(11, 85, 7), Cache(11))
    End Function

    
    ''' <summary>
    ''' Bytes 92 through 98, ending just before entry 13 at 99.
    ''' </summary>
    Public Shared Function GetString12() As String
        Return If((Cache(12) Is Nothing), Decode(12, 92, 7), Cache(12))
    End Function

    
    ''' <summary>
    ''' Six bytes, 99 through 104. 99 + 6 = 105.
    ''' </summary>
    Public Shared Function GetString13() As String
        Return If((Cache(13) Is Nothing), Decode(13, 99, 6), Cache(13))
    End Function

    
    ''' <summary>
    ''' Six bytes, 105 through 110. Entry 15 starts at 111.
    ''' </summary>
    Public Shared Function GetString14() As String
        Return If((Cache(14) Is Nothing), Decode(14, 105, 6), Cache(14))
    End Function

    
    ''' <summary>
    ''' Six bytes, 111 through 116. 111 + 6 = 117, the offset of the single-byte entry 16.
    ''' </summary>
    Public Shared Function GetString15() As String
        Return If((Cache(15) Is Nothing), Decode(15, 111, 6), Cache(15))
    End Function

    
    ''' <summary>
    ''' Offset 117 comes from entry 15's 111 + 6, and this entry ends at 118.
    ''' </summary>
    Public Shared Function GetString16() As String
        ' A one-byte entry can decode to only a single character.
        Return If((Cache(16) Is Nothing), Decode(16, 117, 1), Cache(16))
    End Function

    
    ''' <summary>
    ''' Nine bytes, 118 through 126. 118 + 9 = 127.
    ''' </summary>
    Public Shared Function GetString17() As String
        Return If((Cache(17) Is Nothing), Decode(17, 118, 9), Cache(17))
    End Function

    
    ''' <summary>
    ''' Ten bytes, 127 through 136. Entry 19 follows at 137.
    ''' </summary>
    Public Shared Function GetString18() As String
        Return If((Cache(18) Is Nothing), Decode(18, 127, 10), Cache(18))
    End Function

    
    ''' <summary>
    ''' Four bytes, 137 through 140. 137 + 4 = 141.
    ''' </summary>
    Public Shared Function GetString19() As String
        Return If((Cache(19) Is Nothing), Decode(19, 137, 4), Cache(19))
    End Function

    
    ''' <summary>
    ''' Twenty-six bytes, 141 through 166, the largest entry up to this point. 141 + 26 = 167.
    ''' </summary>
    Public Shared Function GetString20() As String
        Return If((Cache(20) Is Nothing), Decode(20, 141, 26), Cache(20))
    End Function

    
    ''' <summary>
    ''' Thirteen bytes, 167 through 179. 167 + 13 = 180.
    ''' </summary>
    Public Shared Function GetString21() As String
        Return If((Cache(21) Is Nothing), Decode(21, 167, 13), Cache(21))
    End Function

    
    ''' <summary>
    ''' Thirteen bytes, 180 through 192. Entry 23 starts at 193.
    ''' </summary>
    Public Shared Function GetString22() As String
        Return If((Cache(22) Is Nothing), Decode(22, 180, 13), Cache(22))
    End Function

    
    ''' <summary>
    ''' Nine bytes, 193 through 201. 193 + 9 = 202.
    ''' </summary>
    Public Shared Function GetString23() As String
        Return If((Cache(23) Is Nothing), Decode(23, 193, 9), Cache(23))
    End Function

    
    ''' <summary>
    ''' Nine bytes, 202 through 210. 202 + 9 = 211.
    ''' </summary>
    Public Shared Function GetString24() As String
        Return If((Cache(24) Is Nothing), Decode(24, 202, 9), Cache(24))
    End Function

    
    ''' <summary>
    ''' Twelve bytes, 211 through 222. 211 + 12 = 223, which is the offset of both entry 26 and
    ''' entry 27.
    ''' </summary>
    Public Shared Function GetString25() As String
        Return If((Cache(25) Is Nothing), Decode(25, 211, 12), Cache(25))
    End Function

    
    ''' <summary>
    ''' Decode still runs here and passes an empty range to GetString. With a count of 0, the call
    ''' throws only if offset 223 lies beyond the array's length.
    ''' </summary>
    Public Shared Function GetString26() As String
        ' A count of 0 decodes to a zero-length string. That string is not Nothing, so it is
        ' cached like any other, and Decode runs for this entry only once.
        Return If((Cache(26) Is Nothing), Decode(26, 223, 0), Cache(26))
    End Function

    
    Public Shared Function GetString27() As String
        ' Starts at 223, the same offset as entry 26, because entry 26 takes no bytes.
        Return If((Cache(27) Is Nothing), Decode(27, 223, 1), Cache(27))
    End Function

    
    ''' <summary>
    ''' One byte at 224. A lone byte of 128 or above is never a complete UTF-8 character, so a
    ''' one-byte entry yields either one ASCII character or U+FFFD.
    ''' </summary>
    Public Shared Function GetString28() As String
        Return If((Cache(28) Is Nothing), Decode(28, 224, 1), Cache(28))
    End Function

    
    ''' <summary>
    ''' Two bytes, 225 and 226. They decode to two ASCII characters, to one character from the
    ''' two-byte UTF-8 range, or to replacement characters if the pair is not valid UTF-8.
    ''' </summary>
    Public Shared Function GetString29() As String
        Return If((Cache(29) Is Nothing), Decode(29, 225, 2), Cache(29))
    End Function

    
    ''' <summary>
    ''' Thirty-eight bytes, 227 through 264. The range spans position 256, where the key pattern
    ''' restarts. 256 And &amp;HFF is 0, so position 256 gets the same key as position 0.
    ''' </summary>
    Public Shared Function GetString30() As String
        Return If((Cache(30) Is Nothing), Decode(30, 227, 38), Cache(30))
    End Function

    
    ''' <summary>
    ''' Bytes 265 through 293. Only the low byte of a position enters the key, so these positions
    ''' share their keys with positions 9 through 37, because 265 - 256 = 9.
    ''' </summary>
    Public Shared Function GetString31() As String
        Return If((Cache(31) Is Nothing), Decode(31, 265, 29), Cache(31))
    End Function

    
    ''' <summary>
    ''' Eighteen bytes, 294 through 311. 294 + 18 = 312.
    ''' </summary>
    Public Shared Function GetString32() As String
        Return If((Cache(32) Is Nothing), Decode(32, 294, 18), Cache(32))
    End Function

    
    ''' <summary>
    ''' Six bytes, 312 through 317. Entry 34 starts at 318.
    ''' </summary>
    Public Shared Function GetString33() As String
        Return If((Cache(33) Is Nothing), Decode(33, 312, 6), Cache(33))
    End Function

    
    ''' <summary>
    ''' Three bytes, 318 through 320. 318 + 3 = 321.
    ''' </summary>
    Public Shared Function GetString34() As String
        Return If((Cache(34) Is Nothing), Decode(34, 318, 3), Cache(34))
    End Function

    
    ''' <summary>
    ''' Nine bytes, 321 through 329. 321 + 9 = 330.
    ''' </summary>
    Public Shared Function GetString35() As String
        Return If((Cache(35) Is Nothing), Decode(35, 321, 9), Cache(35))
    End Function

    
    ''' <summary>
    ''' Eight bytes, 330 through 337. Entry 37 follows at 338.
    ''' </summary>
    Public Shared Function GetString36() As String
        Return If((Cache(36) Is Nothing), Decode(36, 330, 8), Cache(36))
    End Function

    
    ''' <summary>
    ''' Nine bytes, 338 through 346. 338 + 9 = 347.
    ''' </summary>
    Public Shared Function GetString37() As String
        Return If((Cache(37) Is Nothing), Decode(37, 338, 9), Cache(37))
    End Function

    
    ''' <summary>
    ''' Six bytes, 347 through 352. 347 + 6 = 353.
    ''' </summary>
    Public Shared Function GetString38() As String
        Return If((Cache(38) Is Nothing), Decode(38, 347, 6), Cache(38))
    End Function

    
    ''' <summary>
    ''' Five bytes, 353 through 357. 353 + 5 = 358.
    ''' </summary>
    Public Shared Function GetString39() As String
        Return If((Cache(39) Is Nothing), Decode(39, 353, 5), Cache(39))
    End Function

    
    ''' <summary>
    ''' Two bytes, 358 and 359, so this string has at most two characters.
    ''' </summary>
    Public Shared Function GetString40() As String
        Return If((Cache(40) Is Nothing), Decode(40, 358, 2), Cache(40))
    End Function

    
    ''' <summary>
    ''' Thirteen bytes, 360 through 372. 360 + 13 = 373.
    ''' </summary>
    Public Shared Function GetString41() As String
        Return If((Cache(41) Is Nothing), Decode(41, 360, 13), Cache(41))
    End Function

    
    ''' <summary>
    ''' Two bytes, 373 and 374. Entry 43 starts at 375.
    ''' </summary>
    Public Shared Function GetString42() As String
        Return If((Cache(42) Is Nothing), Decode(42, 373, 2), Cache(42))
    End Function

    
    ''' <summary>
    ''' Five bytes, 375 through 379. 375 + 5 = 380.
    ''' </summary>
    Public Shared Function GetString43() As String
        Return If((Cache(43) Is Nothing), Decode(43, 375, 5), Cache(43))
    End Function

    
    ''' <summary>
    ''' Twelve bytes, 380 through 391. 380 + 12 = 392.
    ''' </summary>
    Public Shared Function GetString44() As String
        Return If((Cache(44) Is Nothing), Decode(44, 380, 12), Cache(44))
    End Function

    
    ''' <summary>
    ''' Fourteen bytes, 392 through 405. 392 + 14 = 406.
    ''' </summary>
    Public Shared Function GetString45() As String
        Return If((Cache(45) Is Nothing), Decode(45, 392, 14), Cache(45))
    End Function

    
    ''' <summary>
    ''' Eleven bytes, 406 through 416. 406 + 11 = 417.
    ''' </summary>
    Public Shared Function GetString46() As String
        Return If((Cache(46) Is Nothing), Decode(46, 406, 11), Cache(46))
    End Function

    
    ''' <summary>
    ''' Fourteen bytes, 417 through 430. Entry 48 follows at 431.
    ''' </summary>
    Public Shared Function GetString47() As String
        Return If((Cache(47) Is Nothing), Decode(47, 417, 14), Cache(47))
    End Function

    
    ''' <summary>
    ''' Six bytes, 431 through 436. 431 + 6 = 437.
    ''' </summary>
    Public Shared Function GetString48() As String
        Return If((Cache(48) Is Nothing), Decode(48, 431, 6), Cache(48))
    End Function

    
    ''' <summary>
    ''' Fifteen bytes, 437 through 451. 437 + 15 = 452.
    ''' </summary>
    Public Shared Function GetString49() As String
        Return If((Cache(49) Is Nothing), Decode(49, 437, 15), Cache(49))
    End Function

    
    ''' <summary>
    ''' Twelve bytes, 452 through 463. 452 + 12 = 464.
    ''' </summary>
    Public Shared Function GetString50() As String
        Return If((Cache(50) Is Nothing), Decode(50, 452, 12), Cache(50))
    End Function

    
    ''' <summary>
    ''' Five bytes, 464 through 468. 464 + 5 = 469.
    ''' </summary>
    Public Shared Function GetString51() As String
        Return If((Cache(51) Is Nothing), Decode(51, 464, 5), Cache(51))
    End Function

    
    ''' <summary>
    ''' The first of four consecutive 26-byte entries, 469 through 494. Their offsets step by 26:
    ''' 469, 495, 521, 547.
    ''' </summary>
    Public Shared Function GetString52() As String
        Return If((Cache(52) Is Nothing), Decode(52, 469, 26), Cache(52))
    End Function

    
    ''' <summary>
    ''' Bytes 495 through 520. Position 512 falls inside this range and, since 512 And &amp;HFF is
    ''' 0, gets key 170 again.
    ''' </summary>
    Public Shared Function GetString53() As String
        Return If((Cache(53) Is Nothing), Decode(53, 495, 26), Cache(53))
    End Function

    
    ''' <summary>
    ''' Bytes 521 through 546. 521 + 26 = 547.
    ''' </summary>
    Public Shared Function GetString54() As String
        Return If((Cache(54) Is Nothing), Decode(54, 521, 26), Cache(54))
    End Function

    
    ''' <summary>
    ''' Bytes 547 through 572. 547 + 26 = 573, which ends the run of 26-byte entries.
    ''' </summary>
    Public Shared Function GetString55() As String
        Return If((Cache(55) Is Nothing), Decode(55, 547, 26), Cache(55))
    End Function

    
    ''' <summary>
    ''' Thirteen bytes, 573 through 585. 573 + 13 = 586.
    ''' </summary>
    Public Shared Function GetString56() As String
        Return If((Cache(56) Is Nothing), Decode(56, 573, 13), Cache(56))
    End Function

    
    ''' <summary>
    ''' Thirty-three bytes, 586 through 618. 586 + 33 = 619.
    ''' </summary>
    Public Shared Function GetString57() As String
        Return If((Cache(57) Is Nothing), Decode(57, 586, 33), Cache(57))
    End Function

    
    ''' <summary>
    ''' Eight bytes, 619 through 626. Entry 59 starts at 627.
    ''' </summary>
    Public Shared Function GetString58() As String
        Return If((Cache(58) Is Nothing), Decode(58, 619, 8), Cache(58))
    End Function

    
    ''' <summary>
    ''' Twelve bytes, 627 through 638. 627 + 12 = 639.
    ''' </summary>
    Public Shared Function GetString59() As String
        Return If((Cache(59) Is Nothing), Decode(59, 627, 12), Cache(59))
    End Function

    
    ''' <summary>
    ''' Six bytes, 639 through 644. 639 + 6 = 645.
    ''' </summary>
    Public Shared Function GetString60() As String
        Return If((Cache(60) Is Nothing), Decode(60, 639, 6), Cache(60))
    End Function

    
    ''' <summary>
    ''' Three bytes, 645 through 647. 645 + 3 = 648.
    ''' </summary>
    Public Shared Function GetString61() As String
        Return If((Cache(61) Is Nothing), Decode(61, 645, 3), Cache(61))
    End Function

    
    ''' <summary>
    ''' Twenty bytes, 648 through 667. 648 + 20 = 668.
    ''' </summary>
    Public Shared Function GetString62() As String
        Return If((Cache(62) Is Nothing), Decode(62, 648, 20), Cache(62))
    End Function

    
    ''' <summary>
    ''' Fifteen bytes, 668 through 682. 668 + 15 = 683.
    ''' </summary>
    Public Shared Function GetString63() As String
        Return If((Cache(63) Is Nothing), Decode(63, 668, 15), Cache(63))
    End Function

    
    ''' <summary>
    ''' Thirteen bytes, 683 through 695. 683 + 13 = 696.
    ''' </summary>
    Public Shared Function GetString64() As String
        Return If((Cache(64) Is Nothing), Decode(64, 683, 13), Cache(64))
    End Function

    
    ''' <summary>
    ''' One byte at 696. As with every single-byte entry, the result is one ASCII character or
    ''' U+FFFD.
    ''' </summary>
    Public Shared Function GetString65() As String
        Return If((Cache(65) Is Nothing), Decode(65, 696, 1), Cache(65))
    End Function

    
    ''' <summary>
    ''' Fifteen bytes, 697 through 711. 697 + 15 = 712.
    ''' </summary>
    Public Shared Function GetString66() As String
        Return If((Cache(66) Is Nothing), Decode(66, 697, 15), Cache(66))
    End Function

    
    ''' <summary>
    ''' Thirty-five bytes, 712 through 746. 712 + 35 = 747.
    ''' </summary>
    Public Shared Function GetString67() As String
        Return If((Cache(67) Is Nothing), Decode(67, 712, 35), Cache(67))
    End Function

    
    ''' <summary>
    ''' Nine bytes, 747 through 755. 747 + 9 = 756.
    ''' </summary>
    Public Shared Function GetString68() As String
        Return If((Cache(68) Is Nothing), Decode(68, 747, 9), Cache(68))
    End Function

    
    ''' <summary>
    ''' Three bytes, 756 through 758. Entry 70 starts at 759.
    ''' </summary>
    Public Shared Function GetString69() As String
        Return If((Cache(69) Is Nothing), Decode(69, 756, 3), Cache(69))
    End Function

    
    ''' <summary>
    ''' Thirteen bytes, 759 through 771. Position 768 lies inside this range and is a multiple of
    ''' 256, so its key equals position 0's.
    ''' </summary>
    Public Shared Function GetString70() As String
        Return If((Cache(70) Is Nothing), Decode(70, 759, 13), Cache(70))
    End Function

    
    ''' <summary>
    ''' Nine bytes, 772 through 780. 772 + 9 = 781.
    ''' </summary>
    Public Shared Function GetString71() As String
        Return If((Cache(71) Is Nothing), Decode(71, 772, 9), Cache(71))
    End Function

    
    ''' <summary>
    ''' Three bytes, 781 through 783. 781 + 3 = 784.
    ''' </summary>
    Public Shared Function GetString72() As String
        Return If((Cache(72) Is Nothing), Decode(72, 781, 3), Cache(72))
    End Function

    
    ''' <summary>
    ''' One byte at 784. The next entry begins at 785.
    ''' </summary>
    Public Shared Function GetString73() As String
        Return If((Cache(73) Is Nothing), Decode(73, 784, 1), Cache(73))
    End Function

    
    ''' <summary>
    ''' Forty-one bytes, 785 through 825. 785 + 41 = 826.
    ''' </summary>
    Public Shared Function GetString74() As String
        Return If((Cache(74) Is Nothing), Decode(74, 785, 41), Cache(74))
    End Function

    
    ''' <summary>
    ''' Twenty bytes, 826 through 845. 826 + 20 = 846.
    ''' </summary>
    Public Shared Function GetString75() As String
        Return If((Cache(75) Is Nothing), Decode(75, 826, 20), Cache(75))
    End Function

    
    ''' <summary>
    ''' Nineteen bytes, 846 through 864. 846 + 19 = 865.
    ''' </summary>
    Public Shared Function GetString76() As String
        Return If((Cache(76) Is Nothing), Decode(76, 846, 19), Cache(76))
    End Function

    
    ''' <summary>
    ''' Twenty-one bytes, 865 through 885. 865 + 21 = 886.
    ''' </summary>
    Public Shared Function GetString77() As String
        Return If((Cache(77) Is Nothing), Decode(77, 865, 21), Cache(77))
    End Function

    
    ''' <summary>
    ''' Fifteen bytes, 886 through 900. 886 + 15 = 901.
    ''' </summary>
    Public Shared Function GetString78() As String
        Return If((Cache(78) Is Nothing), Decode(78, 886, 15), Cache(78))
    End Function

    
    ''' <summary>
    ''' Thirty-seven bytes, 901 through 937. 901 + 37 = 938.
    ''' </summary>
    Public Shared Function GetString79() As String
        Return If((Cache(79) Is Nothing), Decode(79, 901, 37), Cache(79))
    End Function

    
    ''' <summary>
    ''' Eighteen bytes, 938 through 955. Entry 81 follows at 956.
    ''' </summary>
    Public Shared Function GetString80() As String
        Return If((Cache(80) Is Nothing), Decode(80, 938, 18), Cache(80))
    End Function

    
    ''' <summary>
    ''' Twenty-five bytes, 956 through 980. 956 + 25 = 981.
    ''' </summary>
    Public Shared Function GetString81() As String
        Return If((Cache(81) Is Nothing), Decode(81, 956, 25), Cache(81))
    End Function

    
    ''' <summary>
    ''' Sixteen bytes, 981 through 996. 981 + 16 = 997.
    ''' </summary>
    Public Shared Function GetString82() As String
        Return If((Cache(82) Is Nothing), Decode(82, 981, 16), Cache(82))
    End Function

    
    ''' <summary>
    ''' Thirty-one bytes, 997 through 1027. This range crosses position 1024, whose low byte is 0.
    ''' </summary>
    Public Shared Function GetString83() As String
        Return If((Cache(83) Is Nothing), Decode(83, 997, 31), Cache(83))
    End Function

    
    ''' <summary>
    ''' Seven bytes, 1028 through 1034. 1028 + 7 = 1035.
    ''' </summary>
    Public Shared Function GetString84() As String
        Return If((Cache(84) Is Nothing), Decode(84, 1028, 7), Cache(84))
    End Function

    
    ''' <summary>
    ''' Nineteen bytes, 1035 through 1053. 1035 + 19 = 1054.
    ''' </summary>
    Public Shared Function GetString85() As String
        Return If((Cache(85) Is Nothing), Decode(85, 1035, 19), Cache(85))
    End Function

    
    ''' <summary>
    ''' Four bytes, 1054 through 1057. 1054 + 4 = 1058.
    ''' </summary>
    Public Shared Function GetString86() As String
        Return If((Cache(86) Is Nothing), Decode(86, 1054, 4), Cache(86))
    End Function

    
    ''' <summary>
    ''' Forty bytes, 1058 through 1097. 1058 + 40 = 1098.
    ''' </summary>
    Public Shared Function GetString87() As String
        Return If((Cache(87) Is Nothing), Decode(87, 1058, 40), Cache(87))
    End Function

    
    ''' <summary>
    ''' Five bytes, 1098 through 1102. Entry 89 starts at 1103.
    ''' </summary>
    Public Shared Function GetString88() As String
        Return If((Cache(88) Is Nothing), Decode(88, 1098, 5), Cache(88))
    End Function

    
    ''' <summary>
    ''' Twenty-nine bytes, 1103 through 1131. 1103 + 29 = 1132.
    ''' </summary>
    Public Shared Function GetString89() As String
        Return If((Cache(89) Is Nothing), Decode(89, 1103, 29), Cache(89))
    End Function

    
    ''' <summary>
    ''' Twenty-four bytes, 1132 through 1155. 1132 + 24 = 1156.
    ''' </summary>
    Public Shared Function GetString90() As String
        Return If((Cache(90) Is Nothing), Decode(90, 1132, 24), Cache(90))
    End Function

    
    ''' <summary>
    ''' Twenty bytes, 1156 through 1175. 1156 + 20 = 1176.
    ''' </summary>
    Public Shared Function GetString91() As String
        Return If((Cache(91) Is Nothing), Decode(91, 1156, 20), Cache(91))
    End Function

    
    ''' <summary>
    ''' Seven bytes, 1176 through 1182. 1176 + 7 = 1183.
    ''' </summary>
    Public Shared Function GetString92() As String
        Return If((Cache(92) Is Nothing), Decode(92, 1176, 7), Cache(92))
    End Function

    
    ''' <summary>
    ''' Thirty-one bytes, 1183 through 1213. 1183 + 31 = 1214.
    ''' </summary>
    Public Shared Function GetString93() As String
        Return If((Cache(93) Is Nothing), Decode(93, 1183, 31), Cache(93))
    End Function

    
    ''' <summary>
    ''' Eighteen bytes, 1214 through 1231. 1214 + 18 = 1232.
    ''' </summary>
    Public Shared Function GetString94() As String
        Return If((Cache(94) Is Nothing), Decode(94, 1214, 18), Cache(94))
    End Function

    
    ''' <summary>
    ''' Twenty-six bytes, 1232 through 1257. Entry 96 follows at 1258.
    ''' </summary>
    Public Shared Function GetString95() As String
        Return If((Cache(95) Is Nothing), Decode(95, 1232, 26), Cache(95))
    End Function

    
    ''' <summary>
    ''' Twenty-one bytes, 1258 through 1278. 1258 + 21 = 1279.
    ''' </summary>
    Public Shared Function GetString96() As String
        Return If((Cache(96) Is Nothing), Decode(96, 1258, 21), Cache(96))
    End Function

    
    ''' <summary>
    ''' Forty-two bytes, 1279 through 1320. Position 1280 is the second byte of this entry, and 1280
    ''' And &amp;HFF is 0.
    ''' </summary>
    Public Shared Function GetString97() As String
        Return If((Cache(97) Is Nothing), Decode(97, 1279, 42), Cache(97))
    End Function

    
    ''' <summary>
    ''' Twenty-eight bytes, 1321 through 1348. 1321 + 28 = 1349.
    ''' </summary>
    Public Shared Function GetString98() As String
        Return If((Cache(98) Is Nothing), Decode(98, 1321, 28), Cache(98))
    End Function

    
    ''' <summary>
    ''' Sixteen bytes, 1349 through 1364. 1349 + 16 = 1365.
    ''' </summary>
    Public Shared Function GetString99() As String
        Return If((Cache(99) Is Nothing), Decode(99, 1349, 16), Cache(99))
    End Function

    
    ''' <summary>
    ''' Fifteen bytes, 1365 through 1379. 1365 + 15 = 1380.
    ''' </summary>
    Public Shared Function GetString100() As String
        Return If((Cache(100) Is Nothing), Decode(100, 1365, 15), Cache(100))
    End Function

    
    ''' <summary>
    ''' Forty-three bytes, 1380 through 1422. 1380 + 43 = 1423.
    ''' </summary>
    Public Shared Function GetString101() As String
        Return If((Cache(101) Is Nothing), Decode(101, 1380, 43), Cache(101))
    End Function

    
    ''' <summary>
    ''' Sixteen bytes, 1423 through 1438. 1423 + 16 = 1439.
    ''' </summary>
    Public Shared Function GetString102() As String
        Return If((Cache(102) Is Nothing), Decode(102, 1423, 16), Cache(102))
    End Function

    
    ''' <summary>
    ''' Nine bytes, 1439 through 1447. Entry 104 starts at 1448.
    ''' </summary>
    Public Shared Function GetString103() As String
        Return If((Cache(103) Is Nothing), Decode(103, 1439, 9), Cache(103))
    End Function

    
    ''' <summary>
    ''' Fifteen bytes, 1448 through 1462. 1448 + 15 = 1463.
    ''' </summary>
    Public Shared Function GetString104() As String
        Return If((Cache(104) Is Nothing), Decode(104, 1448, 15), Cache(104))
    End Function

    
    ''' <summary>
    ''' Eight bytes, 1463 through 1470. 1463 + 8 = 1471.
    ''' </summary>
    Public Shared Function GetString105() As String
        Return If((Cache(105) Is Nothing), Decode(105, 1463, 8), Cache(105))
    End Function

    
    ''' <summary>
    ''' Four bytes, 1471 through 1474. 1471 + 4 = 1475.
    ''' </summary>
    Public Shared Function GetString106() As String
        Return If((Cache(106) Is Nothing), Decode(106, 1471, 4), Cache(106))
    End Function

    
    ''' <summary>
    ''' Eighteen bytes, 1475 through 1492. 1475 + 18 = 1493.
    ''' </summary>
    Public Shared Function GetString107() As String
        Return If((Cache(107) Is Nothing), Decode(107, 1475, 18), Cache(107))
    End Function

    
    ''' <summary>
    ''' Eight bytes, 1493 through 1500. 1493 + 8 = 1501.
    ''' </summary>
    Public Shared Function GetString108() As String
        Return If((Cache(108) Is Nothing), Decode(108, 1493, 8), Cache(108))
    End Function

    
    ''' <summary>
    ''' Six bytes, 1501 through 1506. 1501 + 6 = 1507.
    ''' </summary>
    Public Shared Function GetString109() As String
        Return If((Cache(109) Is Nothing), Decode(109, 1501, 6), Cache(109))
    End Function

    
    ''' <summary>
    ''' Nine bytes, 1507 through 1515. Entry 111 follows at 1516.
    ''' </summary>
    Public Shared Function GetString110() As String
        Return If((Cache(110) Is Nothing), Decode(110, 1507, 9), Cache(110))
    End Function

    
    ''' <summary>
    ''' Thirteen bytes, 1516 through 1528. 1516 + 13 = 1529.
    ''' </summary>
    Public Shared Function GetString111() As String
        Return If((Cache(111) Is Nothing), Decode(111, 1516, 13), Cache(111))
    End Function

    
    ''' <summary>
    ''' Nine bytes, 1529 through 1537. This range includes 1536, the sixth multiple of 256, where
    ''' the key pattern starts over.
    ''' </summary>
    Public Shared Function GetString112() As String
        Return If((Cache(112) Is Nothing), Decode(112, 1529, 9), Cache(112))
    End Function

    
    ''' <summary>
    ''' Ten bytes, 1538 through 1547. 1538 + 10 = 1548.
    ''' </summary>
    Public Shared Function GetString113() As String
        Return If((Cache(113) Is Nothing), Decode(113, 1538, 10), Cache(113))
    End Function

    
    ''' <summary>
    ''' Ten bytes, 1548 through 1557. 1548 + 10 = 1558.
    ''' </summary>
    Public Shared Function GetString114() As String
        Return If((Cache(114) Is Nothing), Decode(114, 1548, 10), Cache(114))
    End Function

    
    ''' <summary>
    ''' Eleven bytes, 1558 through 1568. 1558 + 11 = 1569.
    ''' </summary>
    Public Shared Function GetString115() As String
        Return If((Cache(115) Is Nothing), Decode(115, 1558, 11), Cache(115))
    End Function

    
    ''' <summary>
    ''' Nine bytes, 1569 through 1577. 1569 + 9 = 1578.
    ''' </summary>
    Public Shared Function GetString116() As String
        Return If((Cache(116) Is Nothing), Decode(116, 1569, 9), Cache(116))
    End Function

    
    ''' <summary>
    ''' Ten bytes, 1578 through 1587. Entry 118 starts at 1588.
    ''' </summary>
    Public Shared Function GetString117() As String
        Return If((Cache(117) Is Nothing), Decode(117, 1578, 10), Cache(117))
    End Function

    
    ''' <summary>
    ''' Seventeen bytes, 1588 through 1604. 1588 + 17 = 1605.
    ''' </summary>
    Public Shared Function GetString118() As String
        Return If((Cache(118) Is Nothing), Decode(118, 1588, 17), Cache(118))
    End Function

    
    ''' <summary>
    ''' Twenty-seven bytes, 1605 through 1631. 1605 + 27 = 1632.
    ''' </summary>
    Public Shared Function GetString119() As String
        Return If((Cache(119) Is Nothing), Decode(119, 1605, 27), Cache(119))
    End Function

    
    ''' <summary>
    ''' Eighteen bytes, 1632 through 1649. 1632 + 18 = 1650.
    ''' </summary>
    Public Shared Function GetString120() As String
        Return If((Cache(120) Is Nothing), Decode(120, 1632, 18), Cache(120))
    End Function

    
    ''' <summary>
    ''' Twenty-eight bytes, 1650 through 1677. 1650 + 28 = 1678.
    ''' </summary>
    Public Shared Function GetString121() As String
        Return If((Cache(121) Is Nothing), Decode(121, 1650, 28), Cache(121))
    End Function

    
    ''' <summary>
    ''' Seventeen bytes, 1678 through 1694. 1678 + 17 = 1695.
    ''' </summary>
    Public Shared Function GetString122() As String
        Return If((Cache(122) Is Nothing), Decode(122, 1678, 17), Cache(122))
    End Function

    
    ''' <summary>
    ''' Twenty-seven bytes, 1695 through 1721. 1695 + 27 = 1722.
    ''' </summary>
    Public Shared Function GetString123() As String
        Return If((Cache(123) Is Nothing), Decode(123, 1695, 27), Cache(123))
    End Function

    
    ''' <summary>
    ''' Six bytes, 1722 through 1727. Entry 125 follows at 1728.
    ''' </summary>
    Public Shared Function GetString124() As String
        Return If((Cache(124) Is Nothing), Decode(124, 1722, 6), Cache(124))
    End Function

    
    ''' <summary>
    ''' Forty-five bytes, 1728 through 1772. 1728 + 45 = 1773.
    ''' </summary>
    Public Shared Function GetString125() As String
        Return If((Cache(125) Is Nothing), Decode(125, 1728, 45), Cache(125))
    End Function

    
    ''' <summary>
    ''' Forty-nine bytes, 1773 through 1821. The range spans 1792, which is 7 times 256, so that
    ''' position gets key 170.
    ''' </summary>
    Public Shared Function GetString126() As String
        Return If((Cache(126) Is Nothing), Decode(126, 1773, 49), Cache(126))
    End Function

    
    ''' <summary>
    ''' Ten bytes, 1822 through 1831. 1822 + 10 = 1832.
    ''' </summary>
    Public Shared Function GetString127() As String
        Return If((Cache(127) Is Nothing), Decode(127, 1822, 10), Cache(127))
    End Function

    
    ''' <summary>
    ''' Sixteen bytes, 1832 through 1847. 1832 + 16 = 1848.
    ''' </summary>
    Public Shared Function GetString128() As String
        Return If((Cache(128) Is Nothing), Decode(128, 1832, 16), Cache(128))
    End Function

    
    ''' <summary>
    ''' Twenty bytes, 1848 through 1867. 1848 + 20 = 1868.
    ''' </summary>
    Public Shared Function GetString129() As String
        Return If((Cache(129) Is Nothing), Decode(129, 1848, 20), Cache(129))
    End Function

    
    ''' <summary>
    ''' Eighteen bytes, 1868 through 1885. 1868 + 18 = 1886.
    ''' </summary>
    Public Shared Function GetString130() As String
        Return If((Cache(130) Is Nothing), Decode(130, 1868, 18), Cache(130))
    End Function

    
    ''' <summary>
    ''' Thirty-five bytes, 1886 through 1920. 1886 + 35 = 1921.
    ''' </summary>
    Public Shared Function GetString131() As String
        Return If((Cache(131) Is Nothing), Decode(131, 1886, 35), Cache(131))
    End Function

    
    ''' <summary>
    ''' Seventeen bytes, 1921 through 1937. Entry 133 starts at 1938.
    ''' </summary>
    Public Shared Function GetString132() As String
        Return If((Cache(132) Is Nothing), Decode(132, 1921, 17), Cache(132))
    End Function

    
    ''' <summary>
    ''' Forty-two bytes, 1938 through 1979. 1938 + 42 = 1980.
    ''' </summary>
    Public Shared Function GetString133() As String
        Return If((Cache(133) Is Nothing), Decode(133, 1938, 42), Cache(133))
    End Function

    
    ''' <summary>
    ''' Eighteen bytes, 1980 through 1997. 1980 + 18 = 1998.
    ''' </summary>
    Public Shared Function GetString134() As String
        Return If((Cache(134) Is Nothing), Decode(134, 1980, 18), Cache(134))
    End Function

    
    ''' <summary>
    ''' Seventeen bytes, 1998 through 2014. 1998 + 17 = 2015.
    ''' </summary>
    Public Shared Function GetString135() As String
        Return If((Cache(135) Is Nothing), Decode(135, 1998, 17), Cache(135))
    End Function

    
    ''' <summary>
    ''' Nineteen bytes, 2015 through 2033. 2015 + 19 = 2034.
    ''' </summary>
    Public Shared Function GetString136() As String
        Return If((Cache(136) Is Nothing), Decode(136, 2015, 19), Cache(136))
    End Function

    
    ''' <summary>
    ''' Thirteen bytes, 2034 through 2046. 2034 + 13 = 2047.
    ''' </summary>
    Public Shared Function GetString137() As String
        Return If((Cache(137) Is Nothing), Decode(137, 2034, 13), Cache(137))
    End Function

    
    ''' <summary>
    ''' Sixteen bytes, 2047 through 2062. Its second byte sits at 2048, a multiple of 256, so that
    ''' byte uses the same key as position 0.
    ''' </summary>
    Public Shared Function GetString138() As String
        Return If((Cache(138) Is Nothing), Decode(138, 2047, 16), Cache(138))
    End Function

    
    ''' <summary>
    ''' Twelve bytes, 2063 through 2074. 2063 + 12 = 2075.
    ''' </summary>
    Public Shared Function GetString139() As String
        Return If((Cache(139) Is Nothing), Decode(139, 2063, 12), Cache(139))
    End Function

    
    ''' <summary>
    ''' Seventeen bytes, 2075 through 2091. 2075 + 17 = 2092.
    ''' </summary>
    Public Shared Function GetString140() As String
        Return If((Cache(140) Is Nothing), Decode(140, 2075, 17), Cache(140))
    End Function

    
    ''' <summary>
    ''' Twenty-six bytes, 2092 through 2117. 2092 + 26 = 2118.
    ''' </summary>
    Public Shared Function GetString141() As String
        Return If((Cache(141) Is Nothing), Decode(141, 2092, 26), Cache(141))
    End Function

    
    ''' <summary>
    ''' Seven bytes, 2118 through 2124. 2118 + 7 = 2125.
    ''' </summary>
    Public Shared Function GetString142() As String
        Return If((Cache(142) Is Nothing), Decode(142, 2118, 7), Cache(142))
    End Function

    
    ''' <summary>
    ''' Eleven bytes, 2125 through 2135. Entry 144 starts at 2136.
    ''' </summary>
    Public Shared Function GetString143() As String
        Return If((Cache(143) Is Nothing), Decode(143, 2125, 11), Cache(143))
    End Function

    
    ''' <summary>
    ''' Twenty-six bytes, 2136 through 2161. 2136 + 26 = 2162.
    ''' </summary>
    Public Shared Function GetString144() As String
        Return If((Cache(144) Is Nothing), Decode(144, 2136, 26), Cache(144))
    End Function

    
    ''' <summary>
    ''' Seventeen bytes, 2162 through 2178. 2162 + 17 = 2179.
    ''' </summary>
    Public Shared Function GetString145() As String
        Return If((Cache(145) Is Nothing), Decode(145, 2162, 17), Cache(145))
    End Function

    
    ''' <summary>
    ''' Twenty-four bytes, 2179 through 2202. 2179 + 24 = 2203.
    ''' </summary>
    Public Shared Function GetString146() As String
        Return If((Cache(146) Is Nothing), Decode(146, 2179, 24), Cache(146))
    End Function

    
    ''' <summary>
    ''' Twenty-one bytes, 2203 through 2223. 2203 + 21 = 2224.
    ''' </summary>
    Public Shared Function GetString147() As String
        Return If((Cache(147) Is Nothing), Decode(147, 2203, 21), Cache(147))
    End Function

    
    ''' <summary>
    ''' Forty bytes, 2224 through 2263. 2224 + 40 = 2264.
    ''' </summary>
    Public Shared Function GetString148() As String
        Return If((Cache(148) Is Nothing), Decode(148, 2224, 40), Cache(148))
    End Function

    
    ''' <summary>
    ''' Eight bytes, 2264 through 2271. 2264 + 8 = 2272.
    ''' </summary>
    Public Shared Function GetString149() As String
        Return If((Cache(149) Is Nothing), Decode(149, 2264, 8), Cache(149))
    End Function

    
    ''' <summary>
    ''' Fifteen bytes, 2272 through 2286. 2272 + 15 = 2287.
    ''' </summary>
    Public Shared Function GetString150() As String
        Return If((Cache(150) Is Nothing), Decode(150, 2272, 15), Cache(150))
    End Function

    
    ''' <summary>
    ''' Seventeen bytes, 2287 through 2303, ending just before 2304.
    ''' </summary>
    Public Shared Function GetString151() As String
        Return If((Cache(151) Is Nothing), Decode(151, 2287, 17), Cache(151))
    End Function

    
    ''' <summary>
    ''' Twenty bytes, 2304 through 2323. Since 2304 is 9 times 256, these positions have low bytes 0
    ''' to 19 and use the same keys as bytes 0 through 19, which belong to entries 0 to 2.
    ''' </summary>
    Public Shared Function GetString152() As String
        Return If((Cache(152) Is Nothing), Decode(152, 2304, 20), Cache(152))
    End Function

    
    ''' <summary>
    ''' Forty bytes, 2324 through 2363. 2324 + 40 = 2364.
    ''' </summary>
    Public Shared Function GetString153() As String
        Return If((Cache(153) Is Nothing), Decode(153, 2324, 40), Cache(153))
    End Function

    
    ''' <summary>
    ''' Eighteen bytes, 2364 through 2381. 2364 + 18 = 2382.
    ''' </summary>
    Public Shared Function GetString154() As String
        Return If((Cache(154) Is Nothing), Decode(154, 2364, 18), Cache(154))
    End Function

    
    ''' <summary>
    ''' Sixty-three bytes, 2382 through 2444, one of the longer entries. 2382 + 63 = 2445.
    ''' </summary>
    Public Shared Function GetString155() As String
        Return If((Cache(155) Is Nothing), Decode(155, 2382, 63), Cache(155))
    End Function

    
    ''' <summary>
    ''' Twenty-five bytes, 2445 through 2469. 2445 + 25 = 2470.
    ''' </summary>
    Public Shared Function GetString156() As String
        Return If((Cache(156) Is Nothing), Decode(156, 2445, 25), Cache(156))
    End Function

    
    ''' <summary>
    ''' Twenty-four bytes, 2470 through 2493. 2470 + 24 = 2494.
    ''' </summary>
    Public Shared Function GetString157() As String
        Return If((Cache(157) Is Nothing), Decode(157, 2470, 24), Cache(157))
    End Function

    
    ''' <summary>
    ''' Seventeen bytes, 2494 through 2510. Entry 159 starts at 2511.
    ''' </summary>
    Public Shared Function GetString158() As String
        Return If((Cache(158) Is Nothing), Decode(158, 2494, 17), Cache(158))
    End Function

    
    ''' <summary>
    ''' Forty-eight bytes, 2511 through 2558. 2511 + 48 = 2559.
    ''' </summary>
    Public Shared Function GetString159() As String
        Return If((Cache(159) Is Nothing), Decode(159, 2511, 48), Cache(159))
    End Function

    
    ''' <summary>
    ''' Fifteen bytes, 2559 through 2573. The range crosses 2560, ten times 256.
    ''' </summary>
    Public Shared Function GetString160() As String
        Return If((Cache(160) Is Nothing), Decode(160, 2559, 15), Cache(160))
    End Function

    
    ''' <summary>
    ''' Thirty-nine bytes, 2574 through 2612. 2574 + 39 = 2613.
    ''' </summary>
    Public Shared Function GetString161() As String
        Return If((Cache(161) Is Nothing), Decode(161, 2574, 39), Cache(161))
    End Function

    
    ''' <summary>
    ''' Seven bytes, 2613 through 2619. 2613 + 7 = 2620.
    ''' </summary>
    Public Shared Function GetString162() As String
        Return If((Cache(162) Is Nothing), Decode(162, 2613, 7), Cache(162))
    End Function

    
    ''' <summary>
    ''' Nineteen bytes, 2620 through 2638. 2620 + 19 = 2639.
    ''' </summary>
    Public Shared Function GetString163() As String
        Return If((Cache(163) Is Nothing), Decode(163, 2620, 19), Cache(163))
    End Function

    
    ''' <summary>
    ''' Nine bytes, 2639 through 2647. 2639 + 9 = 2648.
    ''' </summary>
    Public Shared Function GetString164() As String
        Return If((Cache(164) Is Nothing), Decode(164, 2639, 9), Cache(164))
    End Function

    
    ''' <summary>
    ''' Twenty-one bytes, 2648 through 2668. 2648 + 21 = 2669.
    ''' </summary>
    Public Shared Function GetString165() As String
        Return If((Cache(165) Is Nothing), Decode(165, 2648, 21), Cache(165))
    End Function

    
    ''' <summary>
    ''' Eight bytes, 2669 through 2676. Entry 167 starts at 2677.
    ''' </summary>
    Public Shared Function GetString166() As String
        Return If((Cache(166) Is Nothing), Decode(166, 2669, 8), Cache(166))
    End Function

    
    ''' <summary>
    ''' Ten bytes, 2677 through 2686. 2677 + 10 = 2687.
    ''' </summary>
    Public Shared Function GetString167() As String
        Return If((Cache(167) Is Nothing), Decode(167, 2677, 10), Cache(167))
    End Function

    
    ''' <summary>
    ''' Sixteen bytes, 2687 through 2702. 2687 + 16 = 2703.
    ''' </summary>
    Public Shared Function GetString168() As String
        Return If((Cache(168) Is Nothing), Decode(168, 2687, 16), Cache(168))
    End Function

    
    ''' <summary>
    ''' The first of three 8-byte entries in a row, 2703 through 2710. Their offsets step by 8:
    ''' 2703, 2711, 2719.
    ''' </summary>
    Public Shared Function GetString169() As String
        Return If((Cache(169) Is Nothing), Decode(169, 2703, 8), Cache(169))
    End Function

    
    ''' <summary>
    ''' Eight bytes, 2711 through 2718. 2711 + 8 = 2719.
    ''' </summary>
    Public Shared Function GetString170() As String
        Return If((Cache(170) Is Nothing), Decode(170, 2711, 8), Cache(170))
    End Function

    
    ''' <summary>
    ''' Eight bytes, 2719 through 2726. 2719 + 8 = 2727.
    ''' </summary>
    Public Shared Function GetString171() As String
        Return If((Cache(171) Is Nothing), Decode(171, 2719, 8), Cache(171))
    End Function

    
    ''' <summary>
    ''' Twenty-one bytes, 2727 through 2747. 2727 + 21 = 2748.
    ''' </summary>
    Public Shared Function GetString172() As String
        Return If((Cache(172) Is Nothing), Decode(172, 2727, 21), Cache(172))
    End Function

    
    ''' <summary>
    ''' Fifteen bytes, 2748 through 2762. 2748 + 15 = 2763.
    ''' </summary>
    Public Shared Function GetString173() As String
        Return If((Cache(173) Is Nothing), Decode(173, 2748, 15), Cache(173))
    End Function

    
    ''' <summary>
    ''' Ten bytes, 2763 through 2772. 2763 + 10 = 2773.
    ''' </summary>
    Public Shared Function GetString174() As String
        Return If((Cache(174) Is Nothing), Decode(174, 2763, 10), Cache(174))
    End Function

    
    ''' <summary>
    ''' Fourteen bytes, 2773 through 2786. 2773 + 14 = 2787.
    ''' </summary>
    Public Shared Function GetString175() As String
        Return If((Cache(175) Is Nothing), Decode(175, 2773, 14), Cache(175))
    End Function

    
    ''' <summary>
    ''' Thirteen bytes, 2787 through 2799. Entry 177 starts at 2800.
    ''' </summary>
    Public Shared Function GetString176() As String
        Return If((Cache(176) Is Nothing), Decode(176, 2787, 13), Cache(176))
    End Function

    
    ''' <summary>
    ''' Five bytes, 2800 through 2804. 2800 + 5 = 2805.
    ''' </summary>
    Public Shared Function GetString177() As String
        Return If((Cache(177) Is Nothing), Decode(177, 2800, 5), Cache(177))
    End Function

    
    ''' <summary>
    ''' Nineteen bytes, 2805 through 2823, a range that includes 2816, eleven times 256.
    ''' </summary>
    Public Shared Function GetString178() As String
        Return If((Cache(178) Is Nothing), Decode(178, 2805, 19), Cache(178))
    End Function

    
    ''' <summary>
    ''' Eight bytes, 2824 through 2831. 2824 + 8 = 2832.
    ''' </summary>
    Public Shared Function GetString179() As String
        Return If((Cache(179) Is Nothing), Decode(179, 2824, 8), Cache(179))
    End Function

    
    ''' <summary>
    ''' Fifteen bytes, 2832 through 2846. 2832 + 15 = 2847.
    ''' </summary>
    Public Shared Function GetString180() As String
        Return If((Cache(180) Is Nothing), Decode(180, 2832, 15), Cache(180))
    End Function

    
    ''' <summary>
    ''' Thirteen bytes, 2847 through 2859. 2847 + 13 = 2860.
    ''' </summary>
    Public Shared Function GetString181() As String
        Return If((Cache(181) Is Nothing), Decode(181, 2847, 13), Cache(181))
    End Function

    
    ''' <summary>
    ''' Nine bytes, 2860 through 2868. 2860 + 9 = 2869.
    ''' </summary>
    Public Shared Function GetString182() As String
        Return If((Cache(182) Is Nothing), Decode(182, 2860, 9), Cache(182))
    End Function

    
    ''' <summary>
    ''' Thirty-one bytes, 2869 through 2899. 2869 + 31 = 2900.
    ''' </summary>
    Public Shared Function GetString183() As String
        Return If((Cache(183) Is Nothing), Decode(183, 2869, 31), Cache(183))
    End Function

    
    ''' <summary>
    ''' Six bytes, 2900 through 2905. Entry 185 starts at 2906.
    ''' </summary>
    Public Shared Function GetString184() As String
        Return If((Cache(184) Is Nothing), Decode(184, 2900, 6), Cache(184))
    End Function

    
    ''' <summary>
    ''' Fourteen bytes, 2906 through 2919. 2906 + 14 = 2920.
    ''' </summary>
    Public Shared Function GetString185() As String
        Return If((Cache(185) Is Nothing), Decode(185, 2906, 14), Cache(185))
    End Function

    
    ''' <summary>
    ''' Ten bytes, 2920 through 2929. 2920 + 10 = 2930.
    ''' </summary>
    Public Shared Function GetString186() As String
        Return If((Cache(186) Is Nothing), Decode(186, 2920, 10), Cache(186))
    End Function

    
    ''' <summary>
    ''' Nineteen bytes, 2930 through 2948. 2930 + 19 = 2949.
    ''' </summary>
    Public Shared Function GetString187() As String
        Return If((Cache(187) Is Nothing), Decode(187, 2930, 19), Cache(187))
    End Function

    
    ''' <summary>
    ''' Nine bytes, 2949 through 2957. 2949 + 9 = 2958.
    ''' </summary>
    Public Shared Function GetString188() As String
        Return If((Cache(188) Is Nothing), Decode(188, 2949, 9), Cache(188))
    End Function

    
    ''' <summary>
    ''' Ten bytes, 2958 through 2967. 2958 + 10 = 2968.
    ''' </summary>
    Public Shared Function GetString189() As String
        Return If((Cache(189) Is Nothing), Decode(189, 2958, 10), Cache(189))
    End Function

    
    ''' <summary>
    ''' Thirty-five bytes, 2968 through 3002. 2968 + 35 = 3003.
    ''' </summary>
    Public Shared Function GetString190() As String
        Return If((Cache(190) Is Nothing), Decode(190, 2968, 35), Cache(190))
    End Function

    
    ''' <summary>
    ''' Three bytes, 3003 through 3005. Entry 192 starts at 3006.
    ''' </summary>
    Public Shared Function GetString191() As String
        Return If((Cache(191) Is Nothing), Decode(191, 3003, 3), Cache(191))
    End Function

    
    ''' <summary>
    ''' Thirteen bytes, 3006 through 3018. 3006 + 13 = 3019.
    ''' </summary>
    Public Shared Function GetString192() As String
        Return If((Cache(192) Is Nothing), Decode(192, 3006, 13), Cache(192))
    End Function

    
    ''' <summary>
    ''' Thirty-two bytes, 3019 through 3050. 3019 + 32 = 3051.
    ''' </summary>
    Public Shared Function GetString193() As String
        Return If((Cache(193) Is Nothing), Decode(193, 3019, 32), Cache(193))
    End Function

    
    ''' <summary>
    ''' Sixteen bytes, 3051 through 3066. 3051 + 16 = 3067.
    ''' </summary>
    Public Shared Function GetString194() As String
        Return If((Cache(194) Is Nothing), Decode(194, 3051, 16), Cache(194))
    End Function

    
    ''' <summary>
    ''' Ninety-three bytes, 3067 through 3159, the second-largest entry after entry 277. It spans
    ''' 3072, where the position's low byte returns to 0.
    ''' </summary>
    Public Shared Function GetString195() As String
        Return If((Cache(195) Is Nothing), Decode(195, 3067, 93), Cache(195))
    End Function

    
    ''' <summary>
    ''' Sixteen bytes, 3160 through 3175. 3160 + 16 = 3176.
    ''' </summary>
    Public Shared Function GetString196() As String
        Return If((Cache(196) Is Nothing), Decode(196, 3160, 16), Cache(196))
    End Function

    
    ''' <summary>
    ''' Six bytes, 3176 through 3181. 3176 + 6 = 3182.
    ''' </summary>
    Public Shared Function GetString197() As String
        Return If((Cache(197) Is Nothing), Decode(197, 3176, 6), Cache(197))
    End Function

    
    ''' <summary>
    ''' Ten bytes, 3182 through 3191. 3182 + 10 = 3192.
    ''' </summary>
    Public Shared Function GetString198() As String
        Return If((Cache(198) Is Nothing), Decode(198, 3182, 10), Cache(198))
    End Function

    
    ''' <summary>
    ''' Eleven bytes, 3192 through 3202. Entry 200 starts at 3203.
    ''' </summary>
    Public Shared Function GetString199() As String
        Return If((Cache(199) Is Nothing), Decode(199, 3192, 11), Cache(199))
    End Function

    
    ''' <summary>
    ''' Ten bytes, 3203 through 3212. 3203 + 10 = 3213.
    ''' </summary>
    Public Shared Function GetString200() As String
        Return If((Cache(200) Is Nothing), Decode(200, 3203, 10), Cache(200))
    End Function

    
    ''' <summary>
    ''' Six bytes, 3213 through 3218. 3213 + 6 = 3219.
    ''' </summary>
    Public Shared Function GetString201() As String
        Return If((Cache(201) Is Nothing), Decode(201, 3213, 6), Cache(201))
    End Function

    
    ''' <summary>
    ''' Twelve bytes, 3219 through 3230. 3219 + 12 = 3231.
    ''' </summary>
    Public Shared Function GetString202() As String
        Return If((Cache(202) Is Nothing), Decode(202, 3219, 12), Cache(202))
    End Function

    
    ''' <summary>
    ''' Nine bytes, 3231 through 3239. 3231 + 9 = 3240.
    ''' </summary>
    Public Shared Function GetString203() As String
        Return If((Cache(203) Is Nothing), Decode(203, 3231, 9), Cache(203))
    End Function

    
    ''' <summary>
    ''' Nineteen bytes, 3240 through 3258. 3240 + 19 = 3259.
    ''' </summary>
    Public Shared Function GetString204() As String
        Return If((Cache(204) Is Nothing), Decode(204, 3240, 19), Cache(204))
    End Function

    
    ''' <summary>
    ''' Sixteen bytes, 3259 through 3274. 3259 + 16 = 3275.
    ''' </summary>
    Public Shared Function GetString205() As String
        Return If((Cache(205) Is Nothing), Decode(205, 3259, 16), Cache(205))
    End Function

    
    ''' <summary>
    ''' Thirty-one bytes, 3275 through 3305. Entry 207 starts at 3306.
    ''' </summary>
    Public Shared Function GetString206() As String
        Return If((Cache(206) Is Nothing), Decode(206, 3275, 31), Cache(206))
    End Function

    
    ''' <summary>
    ''' Twenty bytes, 3306 through 3325. 3306 + 20 = 3326.
    ''' </summary>
    Public Shared Function GetString207() As String
        Return If((Cache(207) Is Nothing), Decode(207, 3306, 20), Cache(207))
    End Function

    
    ''' <summary>
    ''' Seven bytes, 3326 through 3332. Its third byte sits at 3328, which is 13 times 256.
    ''' </summary>
    Public Shared Function GetString208() As String
        Return If((Cache(208) Is Nothing), Decode(208, 3326, 7), Cache(208))
    End Function

    
    ''' <summary>
    ''' Seven bytes, 3333 through 3339. 3333 + 7 = 3340.
    ''' </summary>
    Public Shared Function GetString209() As String
        Return If((Cache(209) Is Nothing), Decode(209, 3333, 7), Cache(209))
    End Function

    
    ''' <summary>
    ''' Five bytes, 3340 through 3344. 3340 + 5 = 3345.
    ''' </summary>
    Public Shared Function GetString210() As String
        Return If((Cache(210) Is Nothing), Decode(210, 3340, 5), Cache(210))
    End Function

    
    ''' <summary>
    ''' Ten bytes, 3345 through 3354. 3345 + 10 = 3355.
    ''' </summary>
    Public Shared Function GetString211() As String
        Return If((Cache(211) Is Nothing), Decode(211, 3345, 10), Cache(211))
    End Function

    
    ''' <summary>
    ''' Six bytes, 3355 through 3360. 3355 + 6 = 3361.
    ''' </summary>
    Public Shared Function GetString212() As String
        Return If((Cache(212) Is Nothing), Decode(212, 3355, 6), Cache(212))
    End Function

    
    ''' <summary>
    ''' Eight bytes, 3361 through 3368. Entry 214 starts at 3369.
    ''' </summary>
    Public Shared Function GetString213() As String
        Return If((Cache(213) Is Nothing), Decode(213, 3361, 8), Cache(213))
    End Function

    
    ''' <summary>
    ''' Ten bytes, 3369 through 3378. 3369 + 10 = 3379.
    ''' </summary>
    Public Shared Function GetString214() As String
        Return If((Cache(214) Is Nothing), Decode(214, 3369, 10), Cache(214))
    End Function

    
    ''' <summary>
    ''' Twenty bytes, 3379 through 3398. 3379 + 20 = 3399.
    ''' </summary>
    Public Shared Function GetString215() As String
        Return If((Cache(215) Is Nothing), Decode(215, 3379, 20), Cache(215))
    End Function

    
    ''' <summary>
    ''' Thirteen bytes, 3399 through 3411. 3399 + 13 = 3412.
    ''' </summary>
    Public Shared Function GetString216() As String
        Return If((Cache(216) Is Nothing), Decode(216, 3399, 13), Cache(216))
    End Function

    
    ''' <summary>
    ''' Twenty-three bytes, 3412 through 3434. 3412 + 23 = 3435.
    ''' </summary>
    Public Shared Function GetString217() As String
        Return If((Cache(217) Is Nothing), Decode(217, 3412, 23), Cache(217))
    End Function

    
    ''' <summary>
    ''' Twenty-one bytes, 3435 through 3455. 3435 + 21 = 3456.
    ''' </summary>
    Public Shared Function GetString218() As String
        Return If((Cache(218) Is Nothing), Decode(218, 3435, 21), Cache(218))
    End Function

    
    ''' <summary>
    ''' Thirteen bytes, 3456 through 3468. 3456 + 13 = 3469.
    ''' </summary>
    Public Shared Function GetString219() As String
        Return If((Cache(219) Is Nothing), Decode(219, 3456, 13), Cache(219))
    End Function

    
    ''' <summary>
    ''' One byte at 3469, followed by a second single-byte entry at 3470.
    ''' </summary>
    Public Shared Function GetString220() As String
        Return If((Cache(220) Is Nothing), Decode(220, 3469, 1), Cache(220))
    End Function

    
    ''' <summary>
    ''' One byte at 3470. Entry 222 starts at 3471.
    ''' </summary>
    Public Shared Function GetString221() As String
        Return If((Cache(221) Is Nothing), Decode(221, 3470, 1), Cache(221))
    End Function

    
    ''' <summary>
    ''' Fourteen bytes, 3471 through 3484. 3471 + 14 = 3485.
    ''' </summary>
    Public Shared Function GetString222() As String
        Return If((Cache(222) Is Nothing), Decode(222, 3471, 14), Cache(222))
    End Function

    
    ''' <summary>
    ''' Thirteen bytes, 3485 through 3497. 3485 + 13 = 3498.
    ''' </summary>
    Public Shared Function GetString223() As String
        Return If((Cache(223) Is Nothing), Decode(223, 3485, 13), Cache(223))
    End Function

    
    ''' <summary>
    ''' Seven bytes, 3498 through 3504. 3498 + 7 = 3505.
    ''' </summary>
    Public Shared Function GetString224() As String
        Return If((Cache(224) Is Nothing), Decode(224, 3498, 7), Cache(224))
    End Function

    
    ''' <summary>
    ''' Five bytes, 3505 through 3509. 3505 + 5 = 3510.
    ''' </summary>
    Public Shared Function GetString225() As String
        Return If((Cache(225) Is Nothing), Decode(225, 3505, 5), Cache(225))
    End Function

    
    ''' <summary>
    ''' Six bytes, 3510 through 3515. 3510 + 6 = 3516.
    ''' </summary>
    Public Shared Function GetString226() As String
        Return If((Cache(226) Is Nothing), Decode(226, 3510, 6), Cache(226))
    End Function

    
    ''' <summary>
    ''' Six bytes, 3516 through 3521. Entry 228 starts at 3522.
    ''' </summary>
    Public Shared Function GetString227() As String
        Return If((Cache(227) Is Nothing), Decode(227, 3516, 6), Cache(227))
    End Function

    
    ''' <summary>
    ''' Seventeen bytes, 3522 through 3538. 3522 + 17 = 3539.
    ''' </summary>
    Public Shared Function GetString228() As String
        Return If((Cache(228) Is Nothing), Decode(228, 3522, 17), Cache(228))
    End Function

    
    ''' <summary>
    ''' Thirteen bytes, 3539 through 3551. 3539 + 13 = 3552.
    ''' </summary>
    Public Shared Function GetString229() As String
        Return If((Cache(229) Is Nothing), Decode(229, 3539, 13), Cache(229))
    End Function

    
    ''' <summary>
    ''' Five bytes, 3552 through 3556. 3552 + 5 = 3557.
    ''' </summary>
    Public Shared Function GetString230() As String
        Return If((Cache(230) Is Nothing), Decode(230, 3552, 5), Cache(230))
    End Function

    
    ''' <summary>
    ''' One byte at 3557. Entry 232 follows at 3558.
    ''' </summary>
    Public Shared Function GetString231() As String
        Return If((Cache(231) Is Nothing), Decode(231, 3557, 1), Cache(231))
    End Function

    
    ''' <summary>
    ''' Three bytes, 3558 through 3560. 3558 + 3 = 3561.
    ''' </summary>
    Public Shared Function GetString232() As String
        Return If((Cache(232) Is Nothing), Decode(232, 3558, 3), Cache(232))
    End Function

    
    ''' <summary>
    ''' Seven bytes, 3561 through 3567. 3561 + 7 = 3568.
    ''' </summary>
    Public Shared Function GetString233() As String
        Return If((Cache(233) Is Nothing), Decode(233, 3561, 7), Cache(233))
    End Function

    
    ''' <summary>
    ''' Five bytes, 3568 through 3572. 3568 + 5 = 3573.
    ''' </summary>
    Public Shared Function GetString234() As String
        Return If((Cache(234) Is Nothing), Decode(234, 3568, 5), Cache(234))
    End Function

    
    ''' <summary>
    ''' Six bytes, 3573 through 3578. 3573 + 6 = 3579.
    ''' </summary>
    Public Shared Function GetString235() As String
        Return If((Cache(235) Is Nothing), Decode(235, 3573, 6), Cache(235))
    End Function

    
    ''' <summary>
    ''' Seventeen bytes, 3579 through 3595, a range that includes 3584, which is 14 times 256.
    ''' </summary>
    Public Shared Function GetString236() As String
        Return If((Cache(236) Is Nothing), Decode(236, 3579, 17), Cache(236))
    End Function

    
    ''' <summary>
    ''' Eleven bytes, 3596 through 3606. 3596 + 11 = 3607.
    ''' </summary>
    Public Shared Function GetString237() As String
        Return If((Cache(237) Is Nothing), Decode(237, 3596, 11), Cache(237))
    End Function

    
    ''' <summary>
    ''' Twelve bytes, 3607 through 3618. 3607 + 12 = 3619.
    ''' </summary>
    Public Shared Function GetString238() As String
        Return If((Cache(238) Is Nothing), Decode(238, 3607, 12), Cache(238))
    End Function

    
    ''' <summary>
    ''' Nine bytes, 3619 through 3627. 3619 + 9 = 3628.
    ''' </summary>
    Public Shared Function GetString239() As String
        Return If((Cache(239) Is Nothing), Decode(239, 3619, 9), Cache(239))
    End Function

    
    ''' <summary>
    ''' Six bytes, 3628 through 3633. Entry 241 starts at 3634.
    ''' </summary>
    Public Shared Function GetString240() As String
        Return If((Cache(240) Is Nothing), Decode(240, 3628, 6), Cache(240))
    End Function

    
    ''' <summary>
    ''' Seven bytes, 3634 through 3640. 3634 + 7 = 3641.
    ''' </summary>
    Public Shared Function GetString241() As String
        Return If((Cache(241) Is Nothing), Decode(241, 3634, 7), Cache(241))
    End Function

    
    ''' <summary>
    ''' Thirteen bytes, 3641 through 3653. 3641 + 13 = 3654.
    ''' </summary>
    Public Shared Function GetString242() As String
        Return If((Cache(242) Is Nothing), Decode(242, 3641, 13), Cache(242))
    End Function

    
    ''' <summary>
    ''' Thirteen bytes, 3654 through 3666. 3654 + 13 = 3667.
    ''' </summary>
    Public Shared Function GetString243() As String
        Return If((Cache(243) Is Nothing), Decode(243, 3654, 13), Cache(243))
    End Function

    
    ''' <summary>
    ''' Twenty-two bytes, 3667 through 3688. 3667 + 22 = 3689.
    ''' </summary>
    Public Shared Function GetString244() As String
        Return If((Cache(244) Is Nothing), Decode(244, 3667, 22), Cache(244))
    End Function

    
    ''' <summary>
    ''' Eleven bytes, 3689 through 3699. 3689 + 11 = 3700.
    ''' </summary>
    Public Shared Function GetString245() As String
        Return If((Cache(245) Is Nothing), Decode(245, 3689, 11), Cache(245))
    End Function

    
    ''' <summary>
    ''' Seven bytes, 3700 through 3706. 3700 + 7 = 3707.
    ''' </summary>
    Public Shared Function GetString246() As String
        Return If((Cache(246) Is Nothing), Decode(246, 3700, 7), Cache(246))
    End Function

    
    ''' <summary>
    ''' Five bytes, 3707 through 3711. Entry 248 starts at 3712.
    ''' </summary>
    Public Shared Function GetString247() As String
        Return If((Cache(247) Is Nothing), Decode(247, 3707, 5), Cache(247))
    End Function

    
    ''' <summary>
    ''' Ten bytes, 3712 through 3721. 3712 + 10 = 3722.
    ''' </summary>
    Public Shared Function GetString248() As String
        Return If((Cache(248) Is Nothing), Decode(248, 3712, 10), Cache(248))
    End Function

    
    ''' <summary>
    ''' Eight bytes, 3722 through 3729. 3722 + 8 = 3730.
    ''' </summary>
    Public Shared Function GetString249() As String
        Return If((Cache(249) Is Nothing), Decode(249, 3722, 8), Cache(249))
    End Function

    
    ''' <summary>
    ''' Eleven bytes, 3730 through 3740. 3730 + 11 = 3741.
    ''' </summary>
    Public Shared Function GetString250() As String
        Return If((Cache(250) Is Nothing), Decode(250, 3730, 11), Cache(250))
    End Function

    
    ''' <summary>
    ''' Nine bytes, 3741 through 3749. 3741 + 9 = 3750.
    ''' </summary>
    Public Shared Function GetString251() As String
        Return If((Cache(251) Is Nothing), Decode(251, 3741, 9), Cache(251))
    End Function

    
    ''' <summary>
    ''' Ten bytes, 3750 through 3759. 3750 + 10 = 3760.
    ''' </summary>
    Public Shared Function GetString252() As String
        Return If((Cache(252) Is Nothing), Decode(252, 3750, 10), Cache(252))
    End Function

    
    ''' <summary>
    ''' Eight bytes, 3760 through 3767. Entry 254 starts at 3768.
    ''' </summary>
    Public Shared Function GetString253() As String
        Return If((Cache(253) Is Nothing), Decode(253, 3760, 8), Cache(253))
    End Function

    
    ''' <summary>
    ''' Fourteen bytes, 3768 through 3781. 3768 + 14 = 3782.
    ''' </summary>
    Public Shared Function GetString254() As String
        Return If((Cache(254) Is Nothing), Decode(254, 3768, 14), Cache(254))
    End Function

    
    ''' <summary>
    ''' Twelve bytes, 3782 through 3793. 3782 + 12 = 3794.
    ''' </summary>
    Public Shared Function GetString255() As String
        Return If((Cache(255) Is Nothing), Decode(255, 3782, 12), Cache(255))
    End Function

    
    ''' <summary>
    ''' Six bytes, 3794 through 3799. 3794 + 6 = 3800.
    ''' </summary>
    Public Shared Function GetString256() As String
        Return If((Cache(256) Is Nothing), Decode(256, 3794, 6), Cache(256))
    End Function

    
    ''' <summary>
    ''' Fourteen bytes, 3800 through 3813. 3800 + 14 = 3814.
    ''' </summary>
    Public Shared Function GetString257() As String
        Return If((Cache(257) Is Nothing), Decode(257, 3800, 14), Cache(257))
    End Function

    
    ''' <summary>
    ''' Six bytes, 3814 through 3819. 3814 + 6 = 3820.
    ''' </summary>
    Public Shared Function GetString258() As String
        Return If((Cache(258) Is Nothing), Decode(258, 3814, 6), Cache(258))
    End Function

    
    ''' <summary>
    ''' Five bytes, 3820 through 3824. Entry 260 starts at 3825.
    ''' </summary>
    Public Shared Function GetString259() As String
        Return If((Cache(259) Is Nothing), Decode(259, 3820, 5), Cache(259))
    End Function

    
    ''' <summary>
    ''' Eight bytes, 3825 through 3832. 3825 + 8 = 3833.
    ''' </summary>
    Public Shared Function GetString260() As String
        Return If((Cache(260) Is Nothing), Decode(260, 3825, 8), Cache(260))
    End Function

    
    ''' <summary>
    ''' Twelve bytes, 3833 through 3844. The range crosses 3840, which is 15 times 256.
    ''' </summary>
    Public Shared Function GetString261() As String
        Return If((Cache(261) Is Nothing), Decode(261, 3833, 12), Cache(261))
    End Function

    
    ''' <summary>
    ''' Seven bytes, 3845 through 3851. 3845 + 7 = 3852.
    ''' </summary>
    Public Shared Function GetString262() As String
        Return If((Cache(262) Is Nothing), Decode(262, 3845, 7), Cache(262))
    End Function

    
    ''' <summary>
    ''' Ten bytes, 3852 through 3861. 3852 + 10 = 3862.
    ''' </summary>
    Public Shared Function GetString263() As String
        Return If((Cache(263) Is Nothing), Decode(263, 3852, 10), Cache(263))
    End Function

    
    ''' <summary>
    ''' Thirteen bytes, 3862 through 3874. 3862 + 13 = 3875.
    ''' </summary>
    Public Shared Function GetString264() As String
        Return If((Cache(264) Is Nothing), Decode(264, 3862, 13), Cache(264))
    End Function

    
    ''' <summary>
    ''' Eleven bytes, 3875 through 3885. 3875 + 11 = 3886.
    ''' </summary>
    Public Shared Function GetString265() As String
        Return If((Cache(265) Is Nothing), Decode(265, 3875, 11), Cache(265))
    End Function

    
    ''' <summary>
    ''' Thirteen bytes, 3886 through 3898. Entry 267 starts at 3899.
    ''' </summary>
    Public Shared Function GetString266() As String
        Return If((Cache(266) Is Nothing), Decode(266, 3886, 13), Cache(266))
    End Function

    
    ''' <summary>
    ''' Forty-four bytes, 3899 through 3942. 3899 + 44 = 3943.
    ''' </summary>
    Public Shared Function GetString267() As String
        Return If((Cache(267) Is Nothing), Decode(267, 3899, 44), Cache(267))
    End Function

    
    ''' <summary>
    ''' Sixty-two bytes, 3943 through 4004. 3943 + 62 = 4005.
    ''' </summary>
    Public Shared Function GetString268() As String
        Return If((Cache(268) Is Nothing), Decode(268, 3943, 62), Cache(268))
    End Function

    
    ''' <summary>
    ''' Seven bytes, 4005 through 4011. 4005 + 7 = 4012.
    ''' </summary>
    Public Shared Function GetString269() As String
        Return If((Cache(269) Is Nothing), Decode(269, 4005, 7), Cache(269))
    End Function

    
    ''' <summary>
    ''' Three bytes, 4012 through 4014. 4012 + 3 = 4015.
    ''' </summary>
    Public Shared Function GetString270() As String
        Return If((Cache(270) Is Nothing), Decode(270, 4012, 3), Cache(270))
    End Function

    
    ''' <summary>
    ''' Sixty bytes, 4015 through 4074. 4015 + 60 = 4075.
    ''' </summary>
    Public Shared Function GetString271() As String
        Return If((Cache(271) Is Nothing), Decode(271, 4015, 60), Cache(271))
    End Function

    
    ''' <summary>
    ''' Nineteen bytes, 4075 through 4093. Entry 273 starts at 4094.
    ''' </summary>
    Public Shared Function GetString272() As String
        Return If((Cache(272) Is Nothing), Decode(272, 4075, 19), Cache(272))
    End Function

    
    ''' <summary>
    ''' Twenty-two bytes, 4094 through 4115. Its third byte is at 4096, which is 16 times 256, so it
    ''' uses key 170 like position 0.
    ''' </summary>
    Public Shared Function GetString273() As String
        Return If((Cache(273) Is Nothing), Decode(273, 4094, 22), Cache(273))
    End Function

    
    ''' <summary>
    ''' Twenty-eight bytes, 4116 through 4143. 4116 + 28 = 4144.
    ''' </summary>
    Public Shared Function GetString274() As String
        Return If((Cache(274) Is Nothing), Decode(274, 4116, 28), Cache(274))
    End Function

    
    ''' <summary>
    ''' Thirty-one bytes, 4144 through 4174. 4144 + 31 = 4175.
    ''' </summary>
    Public Shared Function GetString275() As String
        Return If((Cache(275) Is Nothing), Decode(275, 4144, 31), Cache(275))
    End Function

    
    ''' <summary>
    ''' Seven bytes, 4175 through 4181. 4175 + 7 = 4182, the start of the longest entry.
    ''' </summary>
    Public Shared Function GetString276() As String
        Return If((Cache(276) Is Nothing), Decode(276, 4175, 7), Cache(276))
    End Function

    
    ''' <summary>
    ''' Its positions have low bytes 86 to 215, because 4182 - 4096 = 86, so no key repeats within
    ''' this entry. Every entry is shorter than 256 bytes, so no entry ever reuses a key inside
    ''' itself.
    ''' </summary>
    Public Shared Function GetString277() As String
        ' At 130 bytes this is the longest entry. It covers offsets 4182 through 4311, and entry
        ' 278 starts right after it at 4182 + 130 = 4312.
        Return If((Cache(277) Is Nothing), Decode(277, 4182, 130), Cache(277))
    End Function

    
    ''' <summary>
    ''' Seventeen bytes, 4312 through 4328. 4312 + 17 = 4329.
    ''' </summary>
    Public Shared Function GetString278() As String
        Return If((Cache(278) Is Nothing), Decode(278, 4312, 17), Cache(278))
    End Function

    
    ''' <summary>
    ''' Twenty bytes, 4329 through 4348. 4329 + 20 = 4349.
    ''' </summary>
    Public Shared Function GetString279() As String
        Return If((Cache(279) Is Nothing), Decode(279, 4329, 20), Cache(279))
    End Function

    
    ''' <summary>
    ''' Twenty bytes, 4349 through 4368. The range includes 4352, which is 17 times 256.
    ''' </summary>
    Public Shared Function GetString280() As String
        Return If((Cache(280) Is Nothing), Decode(280, 4349, 20), Cache(280))
    End Function

    
    ''' <summary>
    ''' Twenty-two bytes, 4369 through 4390. 4369 + 22 = 4391.
    ''' </summary>
    Public Shared Function GetString281() As String
        Return If((Cache(281) Is Nothing), Decode(281, 4369, 22), Cache(281))
    End Function

    
    ''' <summary>
    ''' Four bytes, 4391 through 4394. 4391 + 4 = 4395.
    ''' </summary>
    Public Shared Function GetString282() As String
        Return If((Cache(282) Is Nothing), Decode(282, 4391, 4), Cache(282))
    End Function

    
    ''' <summary>
    ''' Twelve bytes, 4395 through 4406. 4395 + 12 = 4407.
    ''' </summary>
    Public Shared Function GetString283() As String
        Return If((Cache(283) Is Nothing), Decode(283, 4395, 12), Cache(283))
    End Function

    
    ''' <summary>
    ''' Eleven bytes, 4407 through 4417. 4407 + 11 = 4418.
    ''' </summary>
    Public Shared Function GetString284() As String
        Return If((Cache(284) Is Nothing), Decode(284, 4407, 11), Cache(284))
    End Function

    
    ''' <summary>
    ''' Twenty-three bytes, 4418 through 4440. 4418 + 23 = 4441 gives the offset of the last entry.
    ''' </summary>
    Public Shared Function GetString285() As String
        Return If((Cache(285) Is Nothing), Decode(285, 4418, 23), Cache(285))
    End Function

    
    ''' <summary>
    ''' The offset 4441 follows entry 285. Cache(286) is the highest slot the array allows, so this
    ''' method is the upper limit for any GetStringN call.
    ''' </summary>
    Public Shared Function GetString286() As String
        ' This is the last entry: offset 4441 plus count 9 ends at 4450, so the block must hold at
        ' least 4450 bytes. An entry added after this one would start at 4450 and use index 287,
        ' which also requires a larger Cache.
        Return If((Cache(286) Is Nothing), Decode(286, 4441, 9), Cache(286))
    End Function

    
    ''' <summary>
    ''' A Shared Sub New runs once per application domain, before the first access to any Shared
    ''' member of the class. So no GetString call can see the block in its stored form. An exception
    ''' thrown here would surface as TypeInitializationException on every later use of the class.
    ''' </summary>
    Shared Sub New()
        
        ' The block holds every entry back to back in index order, in the stored form that the
        ' loop below reverses. Entries have no separators or length prefixes. The offset and count
        ' that each GetString method passes to Decode are the only record of where one entry ends
        ' and the next begins. Changing a byte here changes the entry whose range covers that
        ' position. Adding or removing bytes shifts every later entry, and every later offset must
        ' move by the same amount. The key at each position depends on the position, so a byte
        ' moved to another position has to be re-encoded for that position.
        EncodedBytes = {235, 217, 218, 198, 217, 235, 195, 218, 204, 226, 210, 211, 201, 208, 232, 192,
        220, 207, 249, 203, 204, 208, 203, 239, 219, 212, 216, 197, 247, 197, 198, 218,
        253, 222, 248, 202, 225, 225, 248, 232, 250, 247, 205, 228, 232, 242, 193, 253,
        243, 239, 170, 223, 241, 243, 248, 248, 224, 196, 249, 229, 254, 211, 251, 246,
        162, 142, 132, 153, 166, 128, 129, 136, 208, 171, 143, 140, 131, 213, 213, 168,
        149, 141, 157, 172, 142, 173, 153, 155, 128, 150, 131, 153, 163, 153, 159, 155,
        165, 188, 166, 147, 161, 160, 161, 252, 243, 233, 232, 185, 254, 241, 237, 229,
        242, 163, 224, 239, 247, 243, 242, 175, 183, 160, 191, 164, 164, 180, 177, 251,
        88, 78, 91, 70, 91, 93, 79, 72, 81, 13, 68, 77, 74, 116, 76, 68,
        72, 94, 92, 25, 120, 86, 80, 88, 65, 19, 124, 94, 85, 86, 64, 92,
        101, 101, 123, 39, 103, 97, 101, 40, 114, 113, 111, 102, 116, 102, 105, 97,
        123, 111, 121, 60, 59, 111, 110, 114, 117, 97, 113, 124, 112, 126, 120, 112,
        79, 78, 9, 25, 30, 11, 13, 25, 3, 70, 42, 53, 36, 71, 51, 10,
        8, 23, 28, 42, 22, 30, 14, 24, 22, 83, 54, 24, 26, 18, 7, 85,
        100, 70, 66, 29, 38, 38, 63, 109, 49, 51, 50, 36, 39, 35, 55, 45,
        63, 62, 44, 121, 55, 44, 124, 40, 60, 55, 53, 35, 118, 52, 59, 59,
        217, 223, 218, 220, 205, 219, 197, 194, 204, 224, 213, 210, 210, 200, 201, 204,
        192, 222, 152, 233, 223, 211, 217, 201, 198, 214, 144, 227, 211, 209, 209, 199,
        239, 229, 235, 236, 180, 175, 201, 255, 240, 236, 242, 161, 231, 227, 224, 236,
        244, 252, 184, 235, 241, 232, 166, 189, 254, 241, 212, 244, 229, 244, 186, 187,
        196, 136, 133, 141, 170, 138, 128, 136, 150, 134, 192, 193, 162, 130, 136, 128,
        142, 158, 155, 148, 154, 188, 157, 147, 145, 150, 156, 178, 151, 153, 151, 144,
        166, 168, 165, 173, 129, 132, 131, 134, 134, 162, 180, 160, 129, 181, 173, 161,
        140, 178, 189, 174, 239, 150, 152, 190, 189, 191, 153, 149, 134, 182, 184, 176,
        94, 95, 77, 9, 96, 78, 65, 72, 65, 76, 76, 113, 71, 75, 65, 81,
        78, 94, 118, 88, 83, 90, 120, 88, 65, 80, 66, 88, 70, 67, 93, 90,
        100, 104, 103, 101, 94, 110, 96, 104, 118, 119, 101, 69, 99, 116, 103, 66,
        104, 116, 109, 105, 109, 124, 115, 113, 66, 114, 124, 116, 98, 99, 113, 82,
        24, 4, 29, 25, 13, 2, 8, 36, 12, 16, 5, 19, 18, 53, 11, 18,
        90, 91, 57, 29, 26, 59, 29, 9, 19, 52, 2, 24, 18, 33, 29, 16,
        61, 31, 45, 49, 58, 13, 35, 53, 1, 44, 44, 52, 43, 41, 117, 1,
        59, 47, 57, 30, 44, 54, 56, 11, 59, 54, 39, 5, 51, 47, 32, 23,
        197, 211, 235, 198, 194, 218, 193, 195, 144, 231, 193, 213, 199, 224, 214, 204,
        222, 237, 209, 220, 201, 235, 217, 197, 198, 241, 223, 201, 245, 216, 216, 192,
        231, 229, 187, 205, 239, 251, 237, 202, 240, 234, 228, 215, 239, 226, 243, 209,
        255, 227, 236, 219, 241, 231, 223, 242, 254, 230, 253, 255, 162, 244, 249, 241,
        166, 132, 139, 130, 187, 129, 128, 130, 129, 136, 172, 142, 133, 140, 196, 202,
        218, 174, 150, 149, 145, 156, 151, 221, 129, 150, 156, 148, 149, 131, 145, 145,
        234, 187, 186, 166, 190, 170, 190, 185, 171, 166, 179, 162, 171, 163, 148, 176,
        168, 188, 189, 137, 171, 173, 187, 184, 242, 134, 190, 164, 165, 178, 176, 182,
        71, 79, 122, 92, 64, 125, 89, 67, 112, 86, 78, 1, 117, 66, 72, 64,
        89, 79, 93, 93, 30, 124, 83, 80, 95, 82, 94, 85, 80, 69, 89, 118,
        101, 102, 101, 104, 96, 107, 95, 101, 103, 102, 116, 68, 98, 110, 112, 37,
        89, 116, 117, 116, 127, 113, 120, 110, 97, 64, 117, 125, 115, 116, 96, 53,
        41, 4, 5, 4, 15, 1, 8, 30, 46, 12, 1, 5, 15, 9, 3, 69,
        25, 20, 21, 20, 31, 17, 24, 14, 82, 7, 31, 81, 2, 31, 17, 85,
        57, 59, 58, 44, 47, 43, 63, 37, 39, 38, 52, 4, 52, 53, 43, 55,
        114, 40, 113, 99, 61, 48, 48, 24, 32, 33, 63, 35, 118, 62, 58, 117,
        216, 196, 223, 137, 130, 143, 207, 194, 206, 214, 205, 207, 134, 135, 158, 133,
        183, 254, 202, 203, 209, 205, 156, 202, 218, 214, 222, 145, 215, 199, 196, 217,
        243, 171, 235, 225, 239, 225, 235, 232, 241, 163, 244, 238, 166, 247, 229, 233,
        255, 239, 236, 252, 190, 237, 249, 251, 168, 179, 212, 227, 247, 224, 253, 251,
        141, 152, 148, 195, 192, 139, 155, 138, 217, 201, 206, 133, 145, 147, 170, 138,
        218, 152, 151, 148, 147, 158, 146, 153, 210, 128, 149, 157, 147, 148, 128, 144,
        174, 142, 186, 187, 161, 189, 236, 170, 167, 183, 180, 168, 168, 160, 228, 166,
        181, 182, 181, 184, 176, 187, 143, 184, 190, 182, 179, 165, 246, 155, 181, 172,
        79, 89, 0, 90, 7, 107, 67, 13, 91, 76, 85, 1, 81, 70, 74, 81,
        26, 79, 87, 25, 78, 74, 78, 90, 87, 19, 69, 95, 67, 68, 81, 81,
        42, 104, 103, 100, 99, 110, 98, 105, 113, 60, 32, 98, 105, 106, 105, 100,
        116, 127, 48, 106, 55, 63, 108, 104, 96, 116, 117, 117, 67, 121, 113, 109,
        26, 14, 11, 29, 11, 11, 76, 8, 16, 17, 15, 19, 70, 8, 7, 6,
        15, 9, 11, 67, 94, 47, 29, 17, 23, 7, 4, 20, 86, 30, 7, 85,
        47, 38, 56, 61, 55, 10, 40, 36, 54, 99, 16, 32, 42, 34, 48, 49,
        63, 123, 27, 54, 51, 50, 61, 51, 54, 32, 112, 21, 51, 35, 53, 60,
        198, 216, 146, 137, 142, 135, 239, 194, 210, 218, 137, 239, 201, 135, 212, 196,
        214, 222, 204, 205, 219, 159, 207, 216, 222, 214, 211, 197, 211, 211, 148, 231,
        239, 237, 219, 236, 226, 234, 239, 249, 162, 229, 239, 237, 226, 226, 246, 165,
        245, 253, 184, 248, 234, 252, 188, 201, 253, 252, 252, 177, 198, 246, 248, 240,
        158, 159, 141, 154, 206, 137, 133, 129, 135, 144, 202, 207, 135, 147, 135, 182,
        159, 151, 157, 154, 138, 223, 168, 146, 157, 159, 208, 161, 151, 155, 145, 129,
        190, 174, 232, 136, 186, 172, 236, 139, 171, 175, 165, 178, 146, 168, 171, 169,
        250, 139, 185, 181, 187, 171, 168, 184, 242, 149, 185, 189, 179, 164, 168, 255,
        4, 74, 92, 74, 103, 66, 92, 66, 80, 87, 0, 117, 73, 72, 72, 5,
        106, 90, 84, 92, 74, 75, 89, 78, 97, 70, 93, 92, 87, 69, 77, 102,
        111, 103, 109, 106, 122, 47, 77, 120, 118, 108, 67, 64, 66, 39, 84, 119,
        117, 125, 113, 117, 123, 63, 93, 111, 117, 51, 86, 120, 122, 114, 68, 103,
        5, 13, 1, 5, 11, 79, 42, 4, 14, 6, 28, 75, 72, 6, 22, 2,
        51, 22, 8, 22, 12, 11, 92, 41, 29, 28, 28, 81, 38, 22, 24, 16,
        62, 63, 45, 105, 9, 61, 35, 56, 50, 48, 9, 44, 54, 40, 54, 49,
        122, 11, 57, 53, 59, 43, 40, 56, 114, 20, 34, 62, 35, 39, 39, 6,
        207, 199, 205, 202, 218, 143, 205, 195, 205, 215, 200, 196, 212, 135, 227, 202,
        214, 223, 221, 203, 234, 208, 211, 209, 226, 210, 220, 212, 194, 195, 209, 149,
        238, 234, 252, 232, 174, 233, 229, 225, 231, 196, 239, 237, 226, 226, 246, 209,
        245, 244, 244, 201, 255, 243, 249, 233, 230, 246, 176, 215, 255, 251, 241, 233,
        192, 197, 140, 136, 154, 170, 136, 132, 150, 195, 176, 128, 138, 130, 144, 145,
        159, 136, 216, 212, 222, 186, 142, 143, 157, 129, 208, 153, 151, 135, 132, 144,
        164, 184, 242, 233, 157, 174, 186, 168, 226, 130, 179, 225, 167, 169, 171, 177,
        178, 190, 170, 249, 153, 176, 176, 185, 183, 161, 132, 190, 185, 187, 132, 180,
        70, 78, 92, 93, 75, 15, 72, 76, 86, 66, 0, 71, 79, 75, 65, 119,
        95, 93, 93, 75, 30, 75, 83, 29, 98, 82, 92, 84, 66, 67, 81, 86,
        101, 103, 88, 104, 98, 75, 105, 107, 76, 108, 46, 33, 105, 97, 36, 102,
        117, 118, 117, 120, 112, 123, 111, 126, 125, 127, 83, 126, 99, 121, 96, 70,
        11, 29, 13, 10, 3, 11, 41, 9, 11, 23, 33, 13, 10, 36, 11, 8,
        23, 26, 22, 29, 13, 58, 24, 20, 6, 83, 94, 95, 88, 20, 25, 17,
        11, 47, 44, 105, 110, 14, 40, 41, 98, 109, 110, 111, 37, 42, 42, 48,
        12, 50, 61, 46, 19, 48, 56, 56, 33, 39, 35, 60, 63, 4, 57, 52,
        198, 199, 251, 196, 207, 195, 192, 141, 235, 192, 207, 207, 210, 212, 201, 204,
        247, 222, 220, 208, 203, 210, 241, 216, 214, 218, 197, 220, 150, 254, 215, 218,
        228, 255, 251, 228, 231, 195, 237, 255, 229, 230, 204, 224, 244, 224, 225, 165,
        211, 248, 247, 247, 234, 236, 241, 244, 193, 254, 241, 253, 250, 192, 253, 225,
        130, 175, 141, 154, 141, 188, 129, 140, 142, 143, 192, 168, 133, 136, 138, 197,
        141, 146, 140, 145, 222, 187, 153, 142, 145, 129, 153, 129, 130, 158, 155, 155,
        190, 184, 165, 160, 131, 170, 168, 164, 183, 174, 151, 168, 178, 175, 128, 160,
        169, 184, 149, 188, 186, 182, 169, 176, 242, 154, 179, 190, 184, 247, 131, 188,
        94, 67, 8, 109, 75, 92, 79, 95, 75, 83, 84, 72, 73, 73, 80, 86,
        87, 82, 116, 88, 76, 88, 89, 106, 91, 71, 88, 117, 83, 68, 87, 121,
        107, 121, 111, 108, 46, 70, 111, 98, 108, 35, 119, 104, 114, 111, 36, 65,
        127, 104, 123, 107, 119, 111, 104, 116, 125, 125, 124, 115, 95, 121, 114, 122,
        49, 34, 5, 8, 9, 10, 31, 48, 66, 37, 15, 13, 2, 2, 22, 69,
        51, 21, 88, 61, 31, 11, 29, 93, 52, 28, 28, 21, 19, 5, 78, 85,
        9, 39, 33, 42, 37, 111, 24, 34, 98, 12, 48, 36, 40, 4, 43, 40,
        55, 58, 54, 61, 126, 22, 63, 50, 60, 116, 35, 113, 50, 50, 50, 52,
        223, 199, 220, 137, 194, 192, 207, 204, 214, 202, 207, 207, 134, 206, 215, 133,
        211, 213, 152, 205, 214, 214, 207, 157, 212, 220, 220, 213, 211, 197, 215, 216,
        228, 254, 193, 228, 254, 224, 254, 249, 205, 243, 229, 239, 194, 230, 240, 228,
        220, 242, 244, 252, 234, 236, 241, 244, 221, 227, 245, 255, 182, 216, 224, 253,
        143, 153, 200, 173, 143, 155, 141, 205, 164, 138, 140, 132, 175, 138, 148, 138,
        136, 143, 185, 141, 157, 185, 149, 145, 151, 128, 132, 130, 155, 158, 189, 152,
        186, 164, 186, 189, 238, 155, 163, 162, 174, 227, 144, 160, 170, 162, 176, 177,
        191, 168, 248, 191, 172, 176, 177, 253, 147, 167, 179, 241, 144, 190, 184, 176,
        89, 98, 69, 89, 65, 93, 88, 108, 80, 68, 102, 72, 74, 66, 80, 86,
        87, 82, 113, 84, 78, 80, 78, 73, 18, 103, 95, 94, 90, 23, 100, 84,
        102, 110, 124, 125, 107, 47, 75, 127, 109, 118, 112, 114, 38, 110, 106, 37,
        74, 105, 119, 127, 119, 115, 121, 61, 116, 122, 124, 116, 69, 118, 98, 112,
        43, 24, 44, 8, 26, 14, 42, 4, 14, 6, 20, 18, 11, 14, 55, 4,
        12, 30, 88, 56, 13, 95, 56, 28, 6, 18, 80, 55, 31, 27, 17, 33,
        37, 36, 36, 26, 58, 61, 37, 61, 17, 38, 48, 32, 52, 38, 48, 42,
        40, 106, 10, 60, 50, 48, 61, 57, 22, 50, 36, 48, 59, 36, 61, 7,
        207, 199, 199, 200, 202, 143, 232, 204, 214, 194, 128, 231, 207, 203, 193, 233,
        213, 220, 239, 208, 208, 219, 211, 202, 193, 222, 217, 227, 211, 212, 209, 219,
        254, 171, 196, 230, 233, 175, 219, 228, 236, 231, 239, 246, 194, 230, 240, 228,
        221, 233, 241, 253, 200, 246, 249, 234, 198, 246, 232, 229, 212, 248, 236, 214,
        133, 135, 157, 132, 128, 218, 143, 128, 140, 150, 161, 133, 130, 166, 128, 129,
        180, 158, 143, 166, 138, 140, 145, 148, 179, 151, 148, 209, 184, 146, 131, 213,
        154, 170, 164, 172, 186, 187, 169, 237, 134, 166, 166, 168, 168, 174, 176, 172,
        181, 181, 155, 182, 174, 166, 143, 184, 190, 182, 179, 165, 179, 179, 139, 161,
        89, 70, 65, 106, 65, 95, 85, 13, 113, 70, 76, 68, 69, 83, 65, 65,
        26, 107, 89, 85, 91, 75, 72, 88, 26, 64, 25, 114, 68, 82, 85, 65,
        111, 91, 105, 101, 107, 123, 120, 104, 80, 102, 102, 94, 114, 116, 105, 108,
        89, 105, 125, 120, 106, 122, 60, 77, 115, 127, 117, 101, 98, 114, 52, 71,
        15, 13, 72, 15, 28, 0, 1, 77, 49, 6, 12, 4, 5, 19, 1, 1,
        90, 43, 25, 21, 27, 11, 8, 24, 17, 30, 30, 4, 51, 19, 29, 1,
        15, 47, 33, 61, 15, 35, 32, 14, 47, 39, 51, 30, 43, 52, 45, 0,
        62, 50, 44, 121, 31, 51, 48, 125, 17, 60, 61, 60, 55, 57, 48, 38,
        239, 207, 193, 221, 253, 202, 192, 200, 193, 215, 197, 197, 229, 202, 192, 214,
        229, 214, 203, 208, 251, 219, 213, 201, 146, 224, 213, 221, 211, 212, 192, 208,
        238, 171, 216, 232, 226, 234, 248, 249, 231, 164, 243, 161, 197, 232, 233, 232,
        251, 245, 252, 234, 190, 219, 249, 233, 243, 250, 252, 226, 211, 243, 253, 225,
        171, 135, 132, 185, 143, 131, 190, 136, 132, 144, 191, 140, 149, 142, 167, 144,
        137, 143, 151, 148, 151, 133, 153, 221, 179, 159, 156, 209, 166, 150, 152, 144,
        190, 191, 173, 233, 156, 170, 170, 168, 176, 166, 174, 162, 163, 180, 228, 170,
        188, 251, 139, 188, 178, 186, 191, 169, 183, 183, 240, 129, 183, 187, 177, 161,
        94, 78, 8, 109, 75, 73, 69, 67, 75, 87, 73, 78, 72, 98, 64, 76,
        78, 111, 87, 86, 82, 111, 93, 81, 87, 71, 68, 84, 113, 69, 91, 64,
        122, 120, 87, 100, 125, 102, 73, 105, 107, 119, 32, 85, 105, 104, 104, 37,
        74, 122, 116, 124, 106, 107, 121, 61, 85, 97, 127, 100, 102, 100, 96, 102,
        7, 2, 43, 6, 0, 25, 9, 31, 22, 46, 1, 2, 20, 8, 23, 36,
        15, 31, 17, 13, 68, 95, 63, 18, 30, 31, 21, 18, 2, 87, 39, 20,
        39, 59, 36, 44, 110, 12, 35, 32, 47, 34, 46, 37, 53, 103, 16, 42,
        122, 26, 120, 13, 59, 44, 40, 125, 2, 50, 60, 52, 34, 35, 49, 33,
        217, 198, 193, 234, 193, 195, 192, 200, 193, 215, 227, 204, 194, 212, 231, 202,
        214, 215, 221, 218, 202, 159, 239, 220, 223, 195, 220, 212, 150, 248, 210, 149,
        203, 231, 228, 169, 205, 224, 225, 224, 227, 237, 228, 242, 166, 193, 235, 247,
        186, 207, 253, 234, 234, 235, 239, 240, 251, 223, 255, 246, 194, 248, 251, 249,
        185, 159, 154, 128, 158, 188, 137, 157, 131, 145, 129, 149, 137, 149, 214, 145,
        137, 150, 145, 169, 139, 141, 155, 152, 162, 134, 130, 150, 147, 215, 161, 155,
        191, 184, 173, 173, 238, 140, 163, 160, 175, 162, 174, 165, 181, 151, 165, 171,
        191, 183, 157, 161, 239, 188, 177, 185, 129, 182, 164, 153, 185, 186, 177, 134,
        79, 95, 8, 104, 93, 15, 100, 66, 79, 70, 0, 113, 71, 64, 65, 117,
        91, 85, 93, 85, 123, 71, 14, 109, 83, 93, 85, 93, 115, 79, 1, 101,
        107, 101, 109, 101, 75, 119, 56, 110, 111, 103, 84, 115, 105, 114, 102, 105,
        127, 72, 112, 118, 113, 107, 121, 111, 95, 118, 126, 100, 66, 101, 123, 96,
        8, 7, 13, 73, 61, 7, 3, 2, 22, 6, 18, 2, 11, 3, 55, 12,
        29, 21, 55, 12, 10, 62, 24, 16, 27, 29, 80, 34, 31, 16, 26, 85,
        5, 62, 60, 42, 35, 43, 5, 32, 50, 44, 50, 53, 7, 51, 39, 54,
        28, 50, 52, 60, 45, 26, 36, 45, 51, 61, 52, 48, 52, 59, 49, 6,
        218, 199, 193, 221, 218, 202, 222, 156, 242, 194, 206, 196, 202, 226, 220, 150,
        220, 201, 213, 233, 223, 211, 217, 201, 198, 214, 227, 217, 211, 210, 192, 240,
        238, 226, 252, 169, 222, 238, 224, 232, 246, 247, 229, 242, 243, 228, 212, 228,
        246, 254, 236, 237, 251, 196, 213, 240, 243, 244, 245, 226, 203, 183, 210, 250,
        134, 143, 141, 155, 206, 166, 130, 205, 166, 130, 148, 128, 198, 161, 139, 137,
        158, 158, 138, 195, 183, 146, 157, 154, 151, 128, 208, 178, 154, 158, 151, 158,
        234, 159, 167, 233, 129, 191, 169, 163, 226, 141, 175, 181, 230, 129, 171, 176,
        180, 191, 157, 171, 172, 176, 174, 253, 189, 163, 181, 191, 246, 177, 187, 185,
        78, 78, 90, 19, 14, 1, 127, 93, 78, 74, 84, 85, 67, 85, 84, 68,
        86, 94, 76, 77, 91, 23, 79, 20, 126, 92, 81, 85, 95, 89, 83, 21,
        122, 106, 100, 108, 122, 123, 105, 126, 34, 119, 111, 33, 114, 111, 97, 37,
        105, 107, 106, 124, 127, 123, 111, 117, 119, 118, 100, 95, 115, 96, 71, 116,
        28, 14, 72, 57, 15, 3, 9, 25, 22, 6, 19, 36, 20, 21, 11, 23,
        90, 28, 29, 13, 10, 22, 18, 26, 82, 3, 17, 29, 19, 3, 0, 16,
        46, 46, 46, 105, 39, 33, 108, 63, 45, 52, 96, 19, 35, 52, 48, 42,
        40, 62, 120, 9, 63, 51, 57, 41, 38, 54, 35, 16, 50, 58, 61, 59,
        138, 219, 218, 204, 216, 198, 192, 200, 197, 198, 128, 211, 195, 202, 203, 211,
        223, 223, 150, 153, 240, 218, 196, 201, 146, 199, 217, 220, 211, 155, 148, 204,
        229, 254, 168, 225, 239, 249, 233, 173, 246, 236, 160, 228, 232, 243, 225, 247,
        186, 239, 240, 252, 190, 254, 248, 240, 251, 253, 176, 225, 247, 228, 231, 226,
        133, 153, 140, 201, 154, 128, 204, 130, 146, 134, 142, 193, 146, 143, 141, 150,
        218, 190, 156, 144, 138, 144, 142, 211, 179, 151, 157, 152, 152, 215, 167, 156,
        173, 165, 173, 173, 238, 128, 185, 185, 142, 162, 162, 164, 170, 246, 134, 169,
        181, 184, 179, 249, 144, 190, 177, 184, 166, 171, 146, 189, 185, 180, 191, 155,
        75, 70, 77, 93, 86, 91, 104, 90, 69, 115, 65, 85, 78, 107, 69, 71,
        95, 87, 10, 127, 76, 80, 81, 29, 118, 65, 81, 70, 95, 89, 83, 86,
        103, 111, 74, 123, 97, 120, 127, 104, 64, 113, 111, 118, 117, 98, 36, 65,
        104, 122, 111, 112, 112, 120, 60, 91, 123, 127, 117, 114, 126, 84, 97, 103,
        24, 14, 6, 29, 42, 29, 13, 26, 11, 13, 7, 35, 10, 8, 7, 14,
        90, 18, 11, 89, 23, 17, 92, 9, 26, 22, 80, 18, 3, 5, 6, 16,
        36, 63, 104, 45, 60, 46, 59, 36, 44, 36, 9, 47, 48, 38, 40, 44,
        62, 123, 28, 43, 63, 40, 53, 51, 53, 115, 0, 48, 34, 63, 32, 45,
        249, 200, 201, 197, 203, 195, 206, 254, 193, 194, 204, 196, 245, 196, 197, 201,
        223, 207, 192, 235, 209, 203, 221, 201, 219, 220, 222, 253, 215, 213, 209, 217,
        190, 217, 231, 253, 239, 251, 229, 226, 236, 224, 232, 197, 239, 234, 215, 230,
        251, 247, 253, 208, 240, 236, 249, 239, 230, 179, 231, 248, 226, 255, 180, 209,
        131, 134, 187, 138, 143, 131, 137, 139, 144, 142, 179, 132, 146, 146, 148, 167,
        150, 148, 155, 146, 173, 143, 153, 158, 155, 149, 137, 209, 180, 155, 155, 150,
        161, 235, 156, 166, 238, 134, 162, 190, 167, 177, 180, 146, 163, 171, 161, 166,
        174, 251, 139, 182, 171, 173, 191, 184, 242, 151, 162, 176, 161, 190, 186, 178,
        110, 89, 73, 94, 71, 65, 75, 81, 8, 13, 68, 86, 65, 23, 21, 73,
        88, 104, 93, 77, 104, 94, 78, 84, 83, 81, 92, 84, 69, 97, 85, 71,
        99, 106, 106, 101, 107, 47, 66, 108, 111, 102, 116, 121, 80, 102, 104, 112,
        127, 77, 121, 117, 107, 122, 104, 101, 92, 114, 125, 116, 82, 114, 120, 112,
        30, 14, 14, 27, 3, 60, 9, 25, 23, 19, 54, 0, 20, 14, 5, 7,
        22, 30, 11, 42, 27, 11, 92, 43, 19, 1, 25, 16, 20, 27, 17, 6,
        96, 5, 45, 62, 100, 114, 108, 112, 98, 55, 56, 0, 40, 32, 40, 32,
        27, 53, 63, 53, 59, 19, 61, 63, 55, 63, 99, 19, 36, 56, 35, 38,
        207, 139, 224, 200, 218, 204, 196, 141, 228, 202, 204, 196, 245, 200, 209, 215,
        217, 222, 152, 223, 215, 211, 217, 237, 211, 199, 196, 212, 196, 217, 148, 251,
        235, 230, 237, 253, 246, 220, 252, 236, 225, 234, 238, 230, 202, 230, 230, 224,
        246, 174, 203, 233, 255, 252, 245, 243, 245, 240, 242, 193, 247, 227, 224, 240,
        152, 133, 166, 136, 131, 138, 138, 159, 143, 176, 133, 149, 147, 151, 172, 132,
        142, 152, 144, 170, 155, 139, 137, 141, 210, 187, 145, 133, 149, 159, 212, 165,
        184, 164, 184, 172, 188, 187, 165, 168, 177, 238, 224, 143, 169, 179, 228, 150,
        191, 175, 248, 244, 189, 189, 144, 188, 171, 182, 162, 157, 183, 174, 177, 167,
        73, 73, 100, 64, 64, 74, 88, 84, 82, 70, 108, 72, 72, 66, 80, 92,
        74, 94, 91, 91, 106, 90, 68, 73, 97, 71, 73, 93, 83, 99, 81, 77,
        126, 120, 124, 112, 98, 106, 111, 111, 70, 106, 109, 82, 114, 126, 104, 96,
        94, 114, 117, 106, 106, 102, 112, 120, 113, 113, 93, 125, 115, 118, 112, 112,
        24, 56, 28, 16, 2, 10, 33, 33, 7, 2, 4, 4, 20, 52, 16, 28,
        22, 30, 52, 24, 28, 26, 16, 69, 62, 26, 30, 20, 2, 14, 4, 16,
        106, 24, 43, 40, 34, 42, 0, 44, 32, 38, 44, 120, 5, 40, 40, 42,
        40, 56, 53, 61, 29, 48, 48, 50, 32, 48, 50, 29, 63, 57, 49, 34,
        207, 194, 207, 193, 218, 227, 205, 207, 199, 207, 145, 145, 234, 206, 202, 192,
        205, 222, 209, 222, 214, 203, 223, 208, 214, 240, 220, 212, 215, 197, 247, 218,
        230, 228, 250, 202, 226, 234, 237, 255, 162, 192, 239, 237, 233, 245, 226, 247,
        247, 200, 253, 237, 235, 239, 204, 239, 253, 227, 227, 194, 243, 227, 225, 229,
        202, 187, 154, 134, 158, 138, 158, 153, 139, 134, 147, 193, 164, 130, 130, 138,
        136, 158, 216, 171, 139, 145, 146, 148, 156, 148, 208, 188, 151, 148, 134, 154,
        234, 152, 171, 187, 167, 191, 184, 192, 200, 206, 202, 236, 235, 234, 233, 232,
        247, 246, 245, 244, 243, 242, 241, 240, 255, 254, 253, 252, 251, 250, 249, 248,
        7, 6, 5, 4, 3, 2, 1, 0, 15, 14, 13, 12, 11, 10, 9, 8,
        23, 22, 21, 20, 19, 18, 17, 16, 31, 30, 29, 28, 27, 26, 25, 24,
        39, 38, 37, 4, 4, 47, 112, 45, 84, 102, 114, 33, 38, 123, 36, 8,
        16, 54, 53, 52, 51, 50, 49, 48, 63, 62, 61, 60, 59, 58, 57, 56,
        71, 70, 69, 68, 67, 66, 65, 64, 79, 78, 77, 76, 75, 74, 73, 72,
        87, 86, 85, 84, 83, 82, 81, 80, 95, 94, 93, 92, 91, 90, 89, 88,
        103, 102, 101, 100, 99, 98, 97, 96, 111, 78, 74, 115, 114, 118, 117, 5,
        10, 51, 57, 52, 8, 42, 20, 50, 60, 52, 28, 56, 56, 63, 96, 23,
        153, 237, 236, 237, 152, 158, 149, 154, 231, 150, 148, 227, 148, 145, 230, 145,
        136, 136, 150, 138, 244, 235, 254, 144, 128, 130, 244, 135, 143, 242, 141, 128,
        200, 201, 185, 204, 188, 191, 191, 189, 198, 182, 182, 181, 179, 196, 198, 198,
        171, 168, 217, 172, 201, 172, 169, 169, 193, 213, 168, 166, 162, 192, 209, 199,
        217, 222, 220, 168, 221, 219, 221, 170, 209, 167, 210, 213, 215, 160, 215, 164,
        185, 186, 188, 175, 187, 173, 168, 149, 151, 211, 153, 159, 133, 131, 149, 153,
        166, 174, 172, 233, 184, 170, 190, 190, 171, 172, 174, 225, 169, 161, 228, 143,
        142, 153, 248, 141, 177, 176, 176, 253, 130, 178, 188, 180, 162, 163, 177, 166,
        10, 88, 93, 89, 94, 64, 94, 89, 81, 3, 85, 81, 6, 83, 75, 5,
        123, 78, 76, 86, 125, 126, 120, 29, 0, 3, 2, 7, 22, 88, 90, 89,
        115, 37, 5, 3, 77, 96, 98, 121, 99, 96, 116, 33, 115, 116, 36, 100,
        110, 59, 113, 119, 120, 112, 92, 119, 102, 113, 103, 126, 100, 123, 112, 59,
        9, 4, 5, 73, 8, 0, 30, 77, 15, 12, 18, 4, 70, 6, 23, 22,
        19, 8, 12, 24, 16, 28, 25, 83, 56, 39, 50, 81, 34, 24, 27, 25,
        106, 27, 41, 37, 43, 59, 56, 40, 49, 9, 20, 3, 107, 116, 113, 4,
        28, 29, 110, 97, 103, 106, 31, 25, 96, 103, 97, 103, 23, 18, 58, 33,
        207, 217, 136, 200, 202, 194, 197, 195, 130, 211, 193, 210, 213, 208, 203, 215,
        222, 242, 214, 207, 223, 211, 213, 217, 146, 210, 212, 220, 223, 217, 148, 197,
        235, 248, 251, 254, 225, 253, 232, 253, 227, 247, 232, 192, 243, 243, 199, 196,
        222, 187, 217, 233, 238, 165, 188, 216, 252, 231, 245, 227, 182, 251, 245, 247,
        143, 135, 161, 135, 157, 138, 158, 153, 194, 143, 129, 131, 131, 139, 196, 145,
        149, 219, 168, 152, 146, 154, 136, 137, 151, 189, 149, 134, 214, 187, 149, 151,
        175, 167
        }
        
        ' This loop decodes the whole block in place, exactly once, before any entry is read.
        ' Afterwards EncodedBytes holds plain UTF-8 text despite its name, and Decode reads it
        ' without further work.
        For index As System.Int32 = 0 To EncodedBytes.Length - 1
            ' The Xor combines each byte with its own position and the fixed value 170. Stored
            ' bytes that are equal therefore decode differently at positions whose low bytes
            ' differ. Byte Xor Integer widens to Integer, so for positions above 255 the result
            ' can have bits above the low byte. The And &HFF drops those bits. Without it, CByte
            ' would throw OverflowException for any value outside 0 to 255 under the default
            ' checked arithmetic. For example, at position 300 only 300 And &HFF, which is 44,
            ' reaches the byte, so the byte is combined with 44 and 170. Xor is its own inverse,
            ' so running this step a second time over the array would put it back in its stored
            ' form.
            EncodedBytes(index) = CByte((EncodedBytes(index) Xor index Xor 170) And &HFF)
        Next
    End Sub
End Class
End Namespace
