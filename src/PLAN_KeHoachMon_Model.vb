''' <summary>
''' Plain record of public fields with no behaviour; tests read ID_mon.
''' </summary>
Public Class PLAN_KeHoachMon_Model
    Public ID_kh_mon, ID_lop, ID_mon, Hoc_ky As Integer
    Public Nam_hoc As String
End Class
