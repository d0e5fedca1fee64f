''' <summary>
''' Plain record of one weekly row; tests insert, update and compare So_tiet.
''' </summary>
Public Class PLAN_KehoachMonChiTiet
    Public ID_kh_mon_ct, ID_kh_tuan, ID_kh_mon, So_tiet, So_tiet_ly_thuyet, So_tiet_thuc_hanh As Integer
    Public isTuanThiKetThuc As Boolean
End Class
