''' <summary>
''' Tests ranking against a four-band list that DanhSach builds fresh for each test, with score
''' lists turned into TBCHP tables by BangDiem. They check the name and ID results of
''' XepHangTotNghiep and ID_XepHangTotNghiep, with and without a table, plus Check_dk_ha_bac and
''' Remove. The assertions fix lower bounds as inclusive and upper bounds as exclusive. A table row
''' below a band's threshold demotes the result one band, though band 4 and an empty table never
''' demote. When no band holds the average, the results are "" and -1.
''' </summary>
Public Class XepHangTotNghiepQC40Tests
    ' Four bands, highest first, as demotion requires.
    Private Shared Function DanhSach() As XepHangTotNghiepQC40
        Dim ds As New XepHangTotNghiepQC40
        ds.Add(New XepHangTotNghiepQC40 With {.ID_xep_hang = 1, .Xep_hang = "Xuất sắc", .Tu_diem = 3.6, .Den_diem = 4.01, .Tu_diem_ = 9, .Den_diem_ = 10.01})
        ds.Add(New XepHangTotNghiepQC40 With {.ID_xep_hang = 2, .Xep_hang = "Giỏi", .Tu_diem = 3.2, .Den_diem = 3.6, .Tu_diem_ = 8, .Den_diem_ = 9})
        ds.Add(New XepHangTotNghiepQC40 With {.ID_xep_hang = 3, .Xep_hang = "Khá", .Tu_diem = 2.5, .Den_diem = 3.2, .Tu_diem_ = 7, .Den_diem_ = 8})
        ds.Add(New XepHangTotNghiepQC40 With {.ID_xep_hang = 4, .Xep_hang = "Trung bình", .Tu_diem = 2.0, .Den_diem = 2.5, .Tu_diem_ = 5, .Den_diem_ = 7})
        Return ds
    End Function

    ''' <summary>
    ''' Because the parameter is a ParamArray, a call with no arguments yields an empty table that
    ''' still has its column.
    ''' </summary>
    Private Shared Function BangDiem(ByVal ParamArray TBCHP() As Double) As DataTable
        Dim dt As New DataTable
        dt.Columns.Add("TBCHP", GetType(Double))
        For Each diem As Double In TBCHP
            dt.Rows.Add(diem)
        Next
        Return dt
    End Function

    <Fact>
    Public Sub RemoveDropsTheBandAtItsIndex()
        Dim ds = DanhSach()
        ' Remove takes a position: index 0 drops Xuất sắc, so 9.5 matches no band while 8.5 still
        ' ranks Giỏi.
        ds.Remove(0)
        Assert.Equal("", ds.XepHangTotNghiep(9.5))
        Assert.Equal("Giỏi", ds.XepHangTotNghiep(8.5))
    End Sub

    <Fact>
    Public Sub RanksWithDemotion()
        Dim ds = DanhSach()
        ' 3.7 lies in Xuất sắc's 3.6–4.01 range, but the 7.5 row is below that band's threshold of
        ' 8, so the result is the next band, Giỏi, ID 2.
        Assert.Equal("Giỏi", ds.XepHangTotNghiep(3.7, BangDiem(8.5, 7.5)))
        Assert.Equal(2, ds.ID_XepHangTotNghiep(3.7, BangDiem(8.5, 7.5)))
    End Sub

    <Fact>
    Public Sub RanksOnTheSecondRange()
        Dim ds = DanhSach()
        ' 8.5 is outside every 4-point range but inside Giỏi's 8–9 range, so the second range
        ' alone places it.
        Assert.Equal("Giỏi", ds.XepHangTotNghiep(8.5))
        Assert.Equal(2, ds.ID_XepHangTotNghiep(8.5))
    End Sub

    <Fact>
    Public Sub ChecksEveryRowAgainstTheThreshold()
        Dim dt = BangDiem(8, 6.5)
        ' True means some row is below the threshold: 6.5 < 7 gives True, while with 6 both rows
        ' reach it and the result is False.
        Assert.True(DanhSach().Check_dk_ha_bac(7, dt))
        Assert.False(DanhSach().Check_dk_ha_bac(6, dt))
    End Sub

    <Fact>
    Public Sub LowerBoundCountsAndUpperDoesNot()
        Dim ds = DanhSach()
        ' 3.6 and 9 equal band 1's lower bounds and still rank there; the row of 10 prevents
        ' demotion.
        Assert.Equal("Xuất sắc", ds.XepHangTotNghiep(3.6, BangDiem(10)))
        Assert.Equal(1, ds.ID_XepHangTotNghiep(3.6, BangDiem(10)))
        Assert.Equal("Xuất sắc", ds.XepHangTotNghiep(9))
        Assert.Equal(1, ds.ID_XepHangTotNghiep(9))
    End Sub

    <Theory>
    <InlineData(3.7, 8, 1, "Xuất sắc", "Giỏi")>
    <InlineData(3.3, 7, 2, "Giỏi", "Khá")>
    <InlineData(2.7, 6, 3, "Khá", "Trung bình")>
    Public Sub EachOfIdsOneToThreeDropsBelowItsOwnThreshold(TBCHT As Double, nguong As Double, id As Integer, ten As String, tenHaBac As String)
        Dim ds = DanhSach()
        ' For example, 3.3 with a row of 6.99 demotes Giỏi to Khá (ID 3), while a row of exactly 7
        ' keeps Giỏi (ID 2).
        Assert.Equal(tenHaBac, ds.XepHangTotNghiep(TBCHT, BangDiem(nguong - 0.01)))
        Assert.Equal(id + 1, ds.ID_XepHangTotNghiep(TBCHT, BangDiem(nguong - 0.01)))
        Assert.Equal(ten, ds.XepHangTotNghiep(TBCHT, BangDiem(nguong)))
        Assert.Equal(id, ds.ID_XepHangTotNghiep(TBCHT, BangDiem(nguong)))
    End Sub

    <Fact>
    Public Sub OtherIdsNeverDrop()
        Dim ds = DanhSach()
        ' Even a 0 row leaves 2.2 at Trung bình, the last band.
        Assert.Equal("Trung bình", ds.XepHangTotNghiep(2.2, BangDiem(0)))
        Assert.Equal(4, ds.ID_XepHangTotNghiep(2.2, BangDiem(0)))
    End Sub

    <Fact>
    Public Sub NoBandHoldingTheAverageGivesEmptyAndMinusOne()
        Dim ds = DanhSach()
        ' 1.5 is below the lowest lower bound on both scales (2.0 and 5), so the table makes no
        ' difference.
        Assert.Equal("", ds.XepHangTotNghiep(1.5, BangDiem(9)))
        Assert.Equal(-1, ds.ID_XepHangTotNghiep(1.5, BangDiem(9)))
        Assert.Equal("", ds.XepHangTotNghiep(1.5))
        Assert.Equal(-1, ds.ID_XepHangTotNghiep(1.5))
    End Sub

    <Fact>
    Public Sub EmptyTableDemotesNothing()
        Dim ds = DanhSach()
        ' With no rows the check is False, so 3.7 keeps ID 1.
        Assert.False(ds.Check_dk_ha_bac(8, BangDiem()))
        Assert.Equal(1, ds.ID_XepHangTotNghiep(3.7, BangDiem()))
    End Sub
End Class
