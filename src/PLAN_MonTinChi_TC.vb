''' <summary>
''' Plain record of one credit subject, whose ID_mon_tc the tests match against Insert's result.
''' </summary>
Public Class PLAN_MonTinChi_TC
    Public ID_mon_tc, Ky_dang_ky, ID_mon, So_tin_chi, Ly_thuyet, Thuc_hanh, Bai_tap, Bai_tap_lon As Integer
    Public He_so, So_tien As Double
    Public Locked, Elearning As Boolean
    Public Ky_hieu_lop_tc, Ghi_chu As String
End Class
