INSERT INTO STU_He VALUES (1, 'Chinh quy');
INSERT INTO STU_Khoa VALUES (1, 'CNTT');
INSERT INTO STU_ChuyenNganh VALUES (1, 'KTPM');
INSERT INTO STU_Lop VALUES (1, 'K60A', 1, 1, 60, 1, '2022-2026', 0), (2, 'K55A', 1, 1, 55, 1, '2017-2021', 1);
INSERT INTO PLAN_KeHoachMon VALUES (1, 1, 7, 1, '2026-2027');
INSERT INTO PLAN_KeHoachTuan VALUES (1, 1, 1), (2, 1, 2);
INSERT INTO PLAN_MonTinChi_TC (Ky_dang_ky, Ky_hieu_lop_tc) VALUES (20261, 'LTCB');
INSERT INTO PLAN_LopTinChi_TC (ID_mon_tc, ID_lops, Ngay_thi, Ca_thi, Ten_lop_hp) VALUES (1, '1,2', '2027-01-11', '2', 'LTCB-1');
INSERT INTO PLAN_SukiensTinChi_TC VALUES (1, 1, 2, 1, 3, 'A101');
