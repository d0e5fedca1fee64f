' Runs the PLAN_SukiensTinChi_TC_SelectByLopHanhChinh procedure for one class and registration
' term and returns a DataTable. It uses the fully qualified Connect helper because TELVILIOConnect
' is not imported here.
Imports System.Data
Imports System.Data.SqlClient
Public Class PLAN_SukiensTinChi_TC_DAL
    Public Function SelectByLopHanhChinh(ByVal ID_lop As Integer, ByVal Ky_dang_ky As Integer) As DataTable

        Dim sqlparams(1) As SqlParameter
        sqlparams(0) = New SqlParameter("@ID_lop", ID_lop)
        sqlparams(1) = New SqlParameter("@Ky_dang_ky", Ky_dang_ky)
        Return TELVILIOConnect.Connect.SelectTableSP("PLAN_SukiensTinChi_TC_SelectByLopHanhChinh", sqlparams)

    End Function
    ''' <summary>
    ''' There is no Try block here, so database errors reach the caller unchanged.
    ''' </summary>
    Public Function SelectSoNhom(ByVal ID_lop As Integer, ByVal Ky_dang_ky As Integer) As DataTable
        Dim sqlparams(1) As SqlParameter
        sqlparams(0) = New SqlParameter("@ID_lop", ID_lop)
        sqlparams(1) = New SqlParameter("@Ky_dang_ky", Ky_dang_ky)
        Return TELVILIOConnect.Connect.SelectTableSP("PLAN_SukiensTinChi_TC_SelectByLopHanhChinh", sqlparams)
    End Function
End Class
