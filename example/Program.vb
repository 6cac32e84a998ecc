' Ranks a graduate: dotnet run --project example -- TBCHT [TBCHP ...]
Module Program
    Sub Main(ByVal args() As String)
        ' Highest band first: demotion takes the next band in the list.
        Dim ds As New XepHangTotNghiepQC40
        ds.Add(New XepHangTotNghiepQC40 With {.ID_xep_hang = 1, .Xep_hang = "Xuất sắc", .Tu_diem = 3.6, .Den_diem = 4.01, .Tu_diem_ = 9, .Den_diem_ = 10.01})
        ds.Add(New XepHangTotNghiepQC40 With {.ID_xep_hang = 2, .Xep_hang = "Giỏi", .Tu_diem = 3.2, .Den_diem = 3.6, .Tu_diem_ = 8, .Den_diem_ = 9})
        ds.Add(New XepHangTotNghiepQC40 With {.ID_xep_hang = 3, .Xep_hang = "Khá", .Tu_diem = 2.5, .Den_diem = 3.2, .Tu_diem_ = 7, .Den_diem_ = 8})
        ds.Add(New XepHangTotNghiepQC40 With {.ID_xep_hang = 4, .Xep_hang = "Trung bình", .Tu_diem = 2.0, .Den_diem = 2.5, .Tu_diem_ = 5, .Den_diem_ = 7})
        ' Parsing with the invariant culture means "3.7" is read with a dot on any machine locale.
        ' The first argument is required.
        Dim TBCHT As Double = Double.Parse(args(0), CultureInfo.InvariantCulture)
        If args.Length > 1 Then
            ' Every argument after the first becomes a row of a one-column Double table named
            ' TBCHP, the same shape the tests build. The table overloads are called only when at
            ' least one such score is given.
            Dim dt As New DataTable
            dt.Columns.Add("TBCHP", GetType(Double))
            For i As Integer = 1 To args.Length - 1
                dt.Rows.Add(Double.Parse(args(i), CultureInfo.InvariantCulture))
            Next
            ' The band name and its ID are printed on one line, separated by a space.
            Console.WriteLine(ds.XepHangTotNghiep(TBCHT, dt) & " " & ds.ID_XepHangTotNghiep(TBCHT, dt))
        Else
            Console.WriteLine(ds.XepHangTotNghiep(TBCHT) & " " & ds.ID_XepHangTotNghiep(TBCHT))
        End If
    End Sub
End Module
