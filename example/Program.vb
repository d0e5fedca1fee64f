' Creates a credit subject and class of term 20261, then prints what the DAL reads.
Module Program
    Sub Main(args() As String)
        ' Connect's shared methods build every connection from this string, so it is set before
        ' any DAL is created; running with no argument throws IndexOutOfRangeException.
        Connect.ConnectionString = args(0)
        Dim subjects As New PLAN_MonTinChi_TC_DAL, classes As New PLAN_LopTinChi_TC_DAL
        Dim id = subjects.Insert(New PLAN_MonTinChi_TC With {.Ky_dang_ky = 20261, .Ky_hieu_lop_tc = "CSDL"})
        ' The id returned for the new subject becomes ID_mon_tc here, which links the new class to
        ' that subject.
        classes.Insert(New PLAN_LopTinChi_TC With {.ID_mon_tc = id, .ID_lops = "1", .Ngay_thi = Today, .Ten_lop_hp = "CSDL-1"})
        subjects.SelectAllByKyDangKy(20261).ForEach(Sub(subject) Console.WriteLine(subject.Ky_hieu_lop_tc))
        classes.SelectAllByKyDangKy(20261).ForEach(Sub(creditClass) Console.WriteLine(creditClass.Ten_lop_hp))
        For Each table In {classes.SelectByLopHanhChinh(1, 20261), New PLAN_SukiensTinChi_TC_DAL().SelectByLopHanhChinh(1, 20261),
                           New STU_Lop_DAL().SelectAllDangHoc()}
            ' All three tables print the same way: one line per row, with the row's values joined
            ' by commas.
            For Each row As DataRow In table.Rows
                Console.WriteLine(String.Join(", ", row.ItemArray))
            Next
        Next
    End Sub
End Module
