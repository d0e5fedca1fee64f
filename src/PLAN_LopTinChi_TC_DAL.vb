' Holds data access for PLAN_LopTinChi_TC: two DataTable queries by class and registration term,
' two typed list queries, and an insert that returns the new ID_lop_tc. LopTinChi_KeHoachThi is
' the row shape for the SelectKeHoachThi result, and Dapper fills it by column name. The DataTable
' methods build SqlParameter arrays and have no Try block, while the Dapper methods wrap their
' calls and rethrow.
Imports System.Data
Imports System.Data.SqlClient
Imports Dapper
Imports TELVILIOConnect
''' <summary>
''' Dapper fills these public fields from result columns named Ngay_thi and Ca_thi, and a column
''' with a different name leaves its field at its default.
''' </summary>
Public Class LopTinChi_KeHoachThi
    Public Ngay_thi As Date
    Public Ca_thi As String
End Class
Public Class PLAN_LopTinChi_TC_DAL

    Public Function SelectByLopHanhChinh(ByVal ID_lop As Integer, ByVal Ky_dang_ky As Integer) As DataTable

        ' sqlparams(1) declares two slots, index 0 and 1, which matches the two parameters set
        ' below.
        Dim sqlparams(1) As SqlParameter
        sqlparams(0) = New SqlParameter("@ID_lop", ID_lop)
        sqlparams(1) = New SqlParameter("@Ky_dang_ky", Ky_dang_ky)
        Return Connect.SelectTableSP("PLAN_LopTinChi_TC_SelectByLopHanhChinh", sqlparams)

    End Function
    ''' <summary>
    ''' Takes the same parameters as SelectByLopHanhChinh but calls a different stored procedure,
    ''' one that returns exam plans.
    ''' </summary>
    Public Function SelectKeHoachThiByLopHanhChinh(ByVal ID_lop As Integer, ByVal Ky_dang_ky As Integer) As DataTable

        Dim sqlparams(1) As SqlParameter
        sqlparams(0) = New SqlParameter("@ID_lop", ID_lop)
        sqlparams(1) = New SqlParameter("@Ky_dang_ky", Ky_dang_ky)
        Return Connect.SelectTableSP("PLAN_LopTinChi_TC_SelectKeHoachThiByLopHanhChinh", sqlparams)

    End Function
    Public Function SelectAllByKyDangKy(ByVal Ky_dang_ky As Integer) As List(Of PLAN_LopTinChi_TC)
        Try
            Dim args As New DynamicParameters
            args.Add("@Ky_dang_ky", Ky_dang_ky)

            Return Connect.Select(Of PLAN_LopTinChi_TC)("PLAN_LopTinChi_TC_SelectByKyDangKy", args)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    Public Function SelectKeHoachThi(ByVal _ID_kh As Integer) As List(Of LopTinChi_KeHoachThi)
        Try
            Dim args As New DynamicParameters
            args.Add("@ID_kh", _ID_kh)

            Return Connect.Select(Of LopTinChi_KeHoachThi)("PLAN_LopTinChi_TC_SelectKeHoachThi", args)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    Public Function Insert(ByVal obj As PLAN_LopTinChi_TC) As Integer
        Try
            Dim args As New DynamicParameters
            args.Add("@ID_lop_lt", obj.ID_lop_lt)
            args.Add("@ID_mon_tc", obj.ID_mon_tc)
            args.Add("@STT_lop", obj.STT_lop)
            args.Add("@So_sv_min", obj.So_sv_min)
            args.Add("@So_sv_max", obj.So_sv_max)
            args.Add("@Huy_lop", obj.Huy_lop)
            args.Add("@Ly_do", obj.Ly_do)
            args.Add("@Ngay_thi", obj.Ngay_thi)
            args.Add("@Tu_tuan", obj.Tu_tuan)
            args.Add("@Den_tuan", obj.Den_tuan)
            args.Add("@ID_dts", obj.ID_dts)
            args.Add("@ID_lops", obj.ID_lops)
            args.Add("@Si_so", obj.Si_so)
            args.Add("@is_MienHoc", obj.is_MienHoc)
            args.Add("@He_so_ngoai_gio", obj.He_so_ngoai_gio)
            args.Add("@Ghi_chu", obj.Ghi_chu)
            args.Add("@Ten_lop_hp", obj.Ten_lop_hp)
            ' Declared with ReturnValue direction to receive the procedure's RETURN value; the
            ' same name is passed to ExcuteScalar, and Insert returns that call's result as its
            ' Integer.
            args.Add("@ID_lop_tc", dbType:=DbType.Int32, direction:=ParameterDirection.ReturnValue)
            Return Connect.ExcuteScalar("PLAN_LopTinChi_TC_Insert", args, "ID_lop_tc")

        Catch ex As Exception
            Throw ex

        End Try
    End Function
End Class
