''' <summary>
''' Plain record of one credit class; callers fill ID_mon_tc, ID_lops, Ngay_thi and Si_so before
''' Insert.
''' </summary>
Public Class PLAN_LopTinChi_TC
    Public ID_lop_tc, ID_lop_lt, ID_mon_tc, STT_lop, So_sv_min, So_sv_max, Tu_tuan, Den_tuan, Si_so As Integer
    Public Huy_lop, is_MienHoc As Boolean
    Public Ngay_thi As Date
    Public He_so_ngoai_gio As Double
    Public Ly_do, ID_dts, ID_lops, Ghi_chu, Ten_lop_hp As String
End Class
