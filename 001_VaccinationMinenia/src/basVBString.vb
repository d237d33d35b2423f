''' <summary>
''' Measures and slices strings by Shift_JIS byte counts instead of characters, encoding the text to
''' bytes, cutting at byte positions and decoding the slice back.
''' </summary>
Module basVBString
#Region "バイト単位文字列関数"
    '文字列の左部分を取り出す  (Left)
    Public Function WAKO_LeftB(ByVal stTarget As String, ByVal iByteSize As Integer) As String
        Dim bData() As Byte
        Dim objE As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_JIS")

        bData = objE.GetBytes(stTarget)
        ' GetString throws ArgumentOutOfRangeException when more bytes are requested than the
        ' encoded text holds.
        Return objE.GetString(bData, 0, iByteSize)

    End Function
    '文字のバイト数
    Public Function WAKO_LenB(ByVal stTarget As String) As Integer
        Dim bData() As Byte
        Dim objE As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_JIS")

        ' Full-width characters take two bytes in Shift_JIS, so "aあ" counts as 3.
        bData = objE.GetBytes(stTarget)
        Return bData.Length

    End Function
    '文字の中間部分  (Mid)
    Public Function WAKO_MidB(ByVal stTarget As String, ByVal iStart As Integer, ByVal iByteSize As Integer) As String
        Dim bData() As Byte
        Dim objE As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_JIS")

        bData = objE.GetBytes(stTarget)
        ' iStart is 1-based like Mid, hence the -1, so iStart 1 reads from byte 0.
        Return objE.GetString(bData, iStart - 1, iByteSize)

    End Function
    '文字列の右部分を取り出す  (Right)
    Public Function WAKO_RightB(ByVal stTarget As String, ByVal iByteSize As Integer) As String
        Dim bData() As Byte
        Dim objE As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_JIS")

        bData = objE.GetBytes(stTarget)
        ' With "ABCDE" and 2, the slice starts at byte 5-2=3 and returns "DE".
        Return objE.GetString(bData, bData.Length - iByteSize, iByteSize)

    End Function
#End Region
End Module
