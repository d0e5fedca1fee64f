' Reads and writes PLAN_KehoachMonChiTiet rows through three stored procedures: a list query for a
' Hoc_ky and Nam_hoc pair, an insert, and an update keyed by ID_kh_mon_ct. The read rethrows
' errors, while both writes turn any exception into False, so callers learn only whether the write
' succeeded.
Imports System.Data
Imports System.Data.SqlClient
Imports Dapper
Imports TELVILIOConnect
Public Class PLAN_KehoachMonChiTiet_DAL

    Public Function SelectByHocKyNamHoc(ByVal Hoc_ky As Integer, ByVal Nam_hoc As String) As List(Of PLAN_KehoachMonChiTiet)
        Try
            Dim args As New DynamicParameters
            args.Add("@Hoc_ky", Hoc_ky)
            args.Add("@Nam_hoc", Nam_hoc)

            Return Connect.Select(Of PLAN_KehoachMonChiTiet)("PLAN_KeHoachMonChiTiet_SelectByHocKyNamHoc", args)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    Public Function Insert(ByVal obj As PLAN_KehoachMonChiTiet) As Boolean
        Try
            Dim args As New DynamicParameters
            args.Add("@ID_kh_tuan", obj.ID_kh_tuan)
            args.Add("@ID_kh_mon", obj.ID_kh_mon)
            args.Add("@So_tiet", obj.So_tiet)
            args.Add("@So_tiet_ly_thuyet", obj.So_tiet_ly_thuyet)
            args.Add("@So_tiet_thuc_hanh", obj.So_tiet_thuc_hanh)
            args.Add("@isTuanThiKetThuc", obj.isTuanThiKetThuc)
            ' Declared with ReturnValue direction so the procedure's RETURN result lands here; its
            ' name is also passed to ExcuteScalar below, but that value is not handed back to the
            ' caller.
            args.Add("@ID_kh_mon_ct", dbType:=DbType.Int32, direction:=ParameterDirection.ReturnValue)
            Connect.ExcuteScalar("PLAN_KeHoachMonChiTiet_Insert", args, "ID_kh_mon_ct")
            Return True
        Catch ex As Exception
            ' The exception is discarded, so callers of Insert and Update cannot tell why a write
            ' failed.
            Return False
        End Try
    End Function
    Public Function Update(ByVal obj As PLAN_KehoachMonChiTiet) As Boolean
        Try
            Dim args As New DynamicParameters
            args.Add("@ID_kh_mon_ct", obj.ID_kh_mon_ct)
            args.Add("@ID_kh_tuan", obj.ID_kh_tuan)
            args.Add("@ID_kh_mon", obj.ID_kh_mon)
            args.Add("@So_tiet", obj.So_tiet)
            args.Add("@So_tiet_ly_thuyet", obj.So_tiet_ly_thuyet)
            args.Add("@So_tiet_thuc_hanh", obj.So_tiet_thuc_hanh)
            args.Add("@isTuanThiKetThuc", obj.isTuanThiKetThuc)
            Connect.Excute("PLAN_KeHoachMonChiTiet_Update", args)
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function
End Class
