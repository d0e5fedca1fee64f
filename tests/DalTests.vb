' Calls the DAL against the SQL Server stand-in, loaded with the schema and data.sql.
Public Class DalTests
    Shared Sub New()
        ' The shared constructor starts one server on a free port and loads TELVILIO.sql, then
        ' data.sql. Every test shares that in-memory database, so rows that one test adds are seen
        ' by the others.
        Connect.ConnectionString = "Server=127.0.0.1," & New SqlServerStub(0, "TELVILIO.sql", "data.sql").Port & ";User ID=sa;Password=x"
    End Sub

    <Fact>
    Public Sub SubjectPlansAndTheirWeeks()
        Assert.Equal(7, New PLAN_KeHoachMon_DAL().SelectByHocKyNamHoc(1, "2026-2027").Single().ID_mon)
        Assert.Equal({1, 2}, New PLAN_KeHoachTuan_DAL().SelectByKeHoach(1).Select(Function(week) week.Tuan))
    End Sub

    <Fact>
    Public Sub WeeklyRowIsSavedChangedOrRefused()
        Dim dal As New PLAN_KehoachMonChiTiet_DAL, row As New PLAN_KehoachMonChiTiet With {.ID_kh_tuan = 1, .ID_kh_mon = 1}
        Assert.True(dal.Insert(row))
        ' Single assumes the row just inserted is the only one that SelectByHocKyNamHoc(1,
        ' "2026-2027") finds.
        row = dal.SelectByHocKyNamHoc(1, "2026-2027").Single()
        row.So_tiet = 6
        Assert.True(dal.Update(row))
        Assert.Equal(6, dal.SelectByHocKyNamHoc(1, "2026-2027").Single().So_tiet)
        ' With ID_kh_tuan set to 99, both Insert and Update are expected to return False rather
        ' than throw.
        row.ID_kh_tuan = 99
        Assert.False(dal.Insert(row))
        Assert.False(dal.Update(row))
    End Sub

    <Fact>
    Public Sub CreditSubjectIsCreatedOrRefused()
        Dim dal As New PLAN_MonTinChi_TC_DAL
        Dim id = dal.Insert(New PLAN_MonTinChi_TC With {.Ky_dang_ky = 20262, .Ky_hieu_lop_tc = "CSDL", .He_so = 1.5, .Locked = True})
        Assert.True(dal.SelectAllByKyDangKy(20262).Single(Function(subject) subject.ID_mon_tc = id And subject.He_so = 1.5).Locked)
        ' An empty subject must be refused with a SqlException, which the server raises for any
        ' failed statement.
        Assert.Throws(Of SqlException)(Sub() dal.Insert(New PLAN_MonTinChi_TC))
    End Sub

    <Fact>
    Public Sub CreditClassIsOpenedOrRefused()
        Dim dal As New PLAN_LopTinChi_TC_DAL
        Dim id = dal.Insert(New PLAN_LopTinChi_TC With {.ID_mon_tc = 1, .ID_lops = "3,1", .Ngay_thi = Today, .Si_so = 40})
        Assert.Equal(40, dal.SelectAllByKyDangKy(20261).Single(Function(c) c.ID_lop_tc = id).Si_so)
        ' ID_lops "3,1" lists ids 3 and 1, so the class must appear for 1 and not for 2.
        Assert.Single(dal.SelectByLopHanhChinh(1, 20261).Select("ID_lop_tc = " & id))
        Assert.Empty(dal.SelectByLopHanhChinh(2, 20261).Select("ID_lop_tc = " & id))
        ' ID_mon_tc is left at 0 here, and the insert must fail.
        Assert.Throws(Of SqlException)(Sub() dal.Insert(New PLAN_LopTinChi_TC With {.Ngay_thi = Today}))
    End Sub

    <Fact>
    Public Sub ExamsAndTimetable()
        Dim dal As New PLAN_LopTinChi_TC_DAL, events As New PLAN_SukiensTinChi_TC_DAL
        Assert.Equal("2", dal.SelectKeHoachThi(1).Single(Function(exam) exam.Ngay_thi = #2027-01-11#).Ca_thi)
        Assert.Equal(#2027-01-11#, CDate(dal.SelectKeHoachThiByLopHanhChinh(2, 20261).Rows(0)("Ngay_thi")))
        Assert.Equal("A101", CStr(events.SelectByLopHanhChinh(2, 20261).Rows(0)("Phong")))
        Assert.Equal(1, events.SelectSoNhom(2, 20261).Rows.Count)
    End Sub

    <Fact>
    Public Sub GraduatedClassIsLeftOut()
        ' Single means that SelectAllDangHoc must return K60A and leave out every other class in
        ' data.sql.
        Assert.Equal("K60A", CStr(New STU_Lop_DAL().SelectAllDangHoc().Rows.Cast(Of DataRow).Single()("Ten_lop")))
    End Sub
End Class
