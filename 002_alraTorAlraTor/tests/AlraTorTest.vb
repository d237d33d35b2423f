''' <summary>
''' Tests the AlraTor control: it takes OnBackColor when it gains focus and OutBackColor when it
''' loses it. SetCompositionStr is reached through the derived AlraTorProbe, which exposes it as
''' Place. It puts the given kana into another control, replacing, prefixing or appending according
''' to the selection in the AlraTor.
''' </summary>
Public Class AlraTorTest

    ''' <summary>SetCompositionStr を呼ぶためのテスト用派生クラス</summary>
    Private Class AlraTorProbe
        Inherits AlraTor
        Public Sub Place(ByVal cntl As Control, ByVal inputStr As String)
            SetCompositionStr(cntl, inputStr)
        End Sub
    End Class

    <Fact>
    Public Sub EnterAndLeave_SwitchBackColor()
        Using frm As New Form
            Dim txt1 As New AlraTor With {.OnBackColor = Color.LemonChiffon, .OutBackColor = Color.White}
            Dim txt2 As New AlraTor
            frm.Controls.Add(txt1)
            frm.Controls.Add(txt2)
            frm.Show()

            ' Setting ActiveControl moves focus, raising Enter on txt1 and then Leave when focus
            ' goes to txt2.
            frm.ActiveControl = txt1
            Assert.Equal(Color.LemonChiffon, txt1.BackColor)
            frm.ActiveControl = txt2
            Assert.Equal(Color.White, txt1.BackColor)
        End Using
    End Sub

    <Fact>
    Public Sub SetCompositionStr_ReplacesPrependsOrAppends()
        Dim txt As New AlraTorProbe With {.Text = "山田"}
        Dim kana As New TextBox With {.Text = "ﾔﾏ"}

        ' 全選択で先頭：置き換え
        txt.SelectAll()
        ' With the whole text selected from the start, ﾔﾏ is replaced by ﾔﾏﾀﾞ.
        txt.Place(kana, "ﾔﾏﾀﾞ")
        Assert.Equal("ﾔﾏﾀﾞ", kana.Text)

        ' 先頭で一部選択：前に付ける
        txt.Select(0, 1)
        txt.Place(kana, "ﾀ")
        Assert.Equal("ﾀﾔﾏﾀﾞ", kana.Text)

        ' 先頭以外：後ろに付ける
        txt.Select(2, 0)
        txt.Place(kana, "ﾛｳ")
        Assert.Equal("ﾀﾔﾏﾀﾞﾛｳ", kana.Text)
    End Sub

End Class
