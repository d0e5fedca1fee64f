' Loads the PLAN_KeHoachTuan rows that belong to one ID_kh through a stored procedure.
Imports System.Data
Imports System.Data.SqlClient
Imports Dapper
Imports TELVILIOConnect
Public Class PLAN_KeHoachTuan_DAL

    Public Function SelectByKeHoach(ByVal ID_kh As Integer) As List(Of PLAN_KeHoachTuan)
        Try
            Dim args As New DynamicParameters
            ' Dapper treats a parameter name with or without the @ prefix alike, so this binds as
            ' @ID_kh.
            args.Add("ID_kh", ID_kh)
            Return Connect.Select(Of PLAN_KeHoachTuan)("PLAN_KeHoachTuan_SelectByKeHoach", args)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

End Class
