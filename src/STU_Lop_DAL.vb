' Returns a DataTable of STU_Lop rows with Ra_truong equal to 0, joined to their STU_ChuyenNganh,
' STU_He and STU_Khoa names and sorted by Chuyen_nganh, then Khoa_hoc.
Imports System.Data
Imports System.Data.SqlClient
Imports TELVILIOConnect
Public Class STU_Lop_DAL
    Public Function SelectAllDangHoc() As DataTable
        Try
            Dim sql As String
            ' The inner joins drop any class that has no match in one of the lookup tables, and
            ' each fragment keeps a boundary space so the concatenated SQL parses.
            sql = "Select a.ID_lop,a.Ten_lop,a.ID_he,a.ID_khoa,a.Khoa_hoc,a.ID_chuyen_nganh," &
                "a.Nien_khoa,a.Ra_truong,b.Chuyen_nganh,c.Ten_he,d.Ten_khoa " &
                "FROM STU_Lop a JOIN STU_ChuyenNganh b " &
                "ON a.ID_chuyen_nganh = b.ID_chuyen_nganh  JOIN STU_He c" &
                " ON c.ID_he = a.ID_he  JOIN STU_Khoa d ON d.ID_khoa = a.ID_khoa " &
                " WHERE a.Ra_truong =0  ORDER BY b.Chuyen_nganh,Khoa_hoc"
            Return Connect.SelectTable(sql)
        Catch ex As Exception
            Throw ex
        End Try
    End Function
End Class
