''' <summary>
''' Plain record of three integers; tests read Tuan for each row.
''' </summary>
Public Class PLAN_KeHoachTuan
    Public ID_kh_tuan, ID_kh, Tuan As Integer
End Class
