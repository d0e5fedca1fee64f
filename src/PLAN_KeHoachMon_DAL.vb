' Fetches PLAN_KeHoachMon_Model rows for one Hoc_ky and Nam_hoc pair through the
' PLAN_KeHoachMon_SelectByHocKyNamHoc stored procedure, using the shared Connect helper.
Imports System.Data
Imports System.Data.SqlClient
Imports Dapper
Imports TELVILIOConnect
Public Class PLAN_KeHoachMon_DAL

    Public Function SelectByHocKyNamHoc(ByVal Hoc_ky As Integer, ByVal Nam_hoc As String) As List(Of PLAN_KeHoachMon_Model)
        Try
            Dim args As New DynamicParameters
            args.Add("@Hoc_ky", Hoc_ky)
            args.Add("@Nam_hoc", Nam_hoc)
            Return Connect.Select(Of PLAN_KeHoachMon_Model)("PLAN_KeHoachMon_SelectByHocKyNamHoc", args)
        Catch ex As Exception
            ' Failures reach the caller instead of turning into an empty list.
            Throw ex
        End Try
    End Function
End Class
