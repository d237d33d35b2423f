''' <summary>
''' Tests the saved column layout. LayoutPath rebuilds the file name beside the executable from the
''' assembly name, the parent's name and the grid's name, so a grid needs a parent, which NewGrid
''' gives it with form frmTest. SetColInfo returns 0 and leaves widths alone when no file exists.
''' When the grid has more columns than were saved it returns -1 yet still applies the saved widths,
''' restoring 55 over 90.
''' </summary>
Public Class basDataGridViewTest

    ''' <summary>SaveColInfo が書き込むファイル</summary>
    Public Shared Function LayoutPath(ByVal objDgv As DataGridView) As String
        Return Path.Combine(Get_AppPath2(), Vaccination_Minenia.My.Application.Info.AssemblyName & "_" & objDgv.Parent.Name & "_" & objDgv.Name & ".xml")
    End Function

    Private Shared Function NewGrid(ByVal intCols As Integer) As DataGridView
        Dim frm As New Form With {.Name = "frmTest"}
        Dim dgv As New DataGridView With {.Name = "dgvTest"}
        frm.Controls.Add(dgv)
        For i As Integer = 1 To intCols
            dgv.Columns.Add("col" & i, "col" & i)
        Next
        Return dgv
    End Function

    <Fact>
    Public Sub SetColInfo_NoFile_ReturnsZeroAndLeavesGrid()
        Dim dgv As DataGridView = NewGrid(2)
        File.Delete(LayoutPath(dgv))
        dgv.Columns(0).Width = 77

        Assert.Equal(0, SetColInfo(dgv))
        Assert.Equal(77, dgv.Columns(0).Width)
    End Sub

    <Fact>
    Public Sub SetColInfo_MoreColumnsThanSaved_ReturnsMinusOne()
        Dim dgv As DataGridView = NewGrid(2)
        dgv.Columns(0).Width = 55
        Assert.Equal(0, SaveColInfo(dgv))
        dgv.Columns(0).Width = 90
        dgv.Columns.Add("col3", "col3")

        Assert.Equal(-1, SetColInfo(dgv))
        Assert.Equal(55, dgv.Columns(0).Width)
    End Sub

End Class
