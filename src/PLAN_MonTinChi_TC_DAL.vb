' Lists PLAN_MonTinChi_TC rows for one registration term and inserts new rows through stored
' procedures, with Insert returning the new ID_mon_tc. Both methods rethrow failures to the
' caller.
Imports System.Data
Imports System.Data.SqlClient
Imports Dapper
Imports TELVILIOConnect
Public Class PLAN_MonTinChi_TC_DAL
    Public Function SelectAllByKyDangKy(ByVal Ky_dang_ky As Integer) As List(Of PLAN_MonTinChi_TC)
        Try
            Dim args As New DynamicParameters
            args.Add("@Ky_dang_ky", Ky_dang_ky)

            Return Connect.Select(Of PLAN_MonTinChi_TC)("PLAN_MonTinChi_TC_SelectByKyDangKy", args)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Function Insert(ByVal obj As PLAN_MonTinChi_TC) As Integer
        Try
            Dim args As New DynamicParameters
            ' Each column goes in as its own named parameter, and these names must match the ones
            ' the PLAN_MonTinChi_TC_Insert procedure declares.
            args.Add("@Ky_dang_ky", obj.Ky_dang_ky)
            args.Add("@Ky_hieu_lop_tc", obj.Ky_hieu_lop_tc)
            args.Add("@ID_mon", obj.ID_mon)
            args.Add("@So_tin_chi", obj.So_tin_chi)
            args.Add("@He_so", obj.He_so)
            args.Add("@So_tien", obj.So_tien)
            args.Add("@Ly_thuyet", obj.Ly_thuyet)
            args.Add("@Thuc_hanh", obj.Thuc_hanh)
            args.Add("@Bai_tap", obj.Bai_tap)
            args.Add("@Bai_tap_lon", obj.Bai_tap_lon)
            args.Add("@Locked", obj.Locked)
            args.Add("@Elearning", obj.Elearning)
            args.Add("@Ghi_chu", obj.Ghi_chu)
            ' Receives the procedure's RETURN value; the name is passed to ExcuteScalar, and
            ' Insert returns that call's result as its Integer.
            args.Add("@ID_mon_tc", dbType:=DbType.Int32, direction:=ParameterDirection.ReturnValue)
            Return Connect.ExcuteScalar("PLAN_MonTinChi_TC_Insert", args, "ID_mon_tc")
        Catch ex As Exception
            Throw ex

        End Try
    End Function
End Class
