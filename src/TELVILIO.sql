CREATE TABLE STU_He (ID_he int PRIMARY KEY, Ten_he nvarchar(50));
CREATE TABLE STU_Khoa (ID_khoa int PRIMARY KEY, Ten_khoa nvarchar(50));
CREATE TABLE STU_ChuyenNganh (ID_chuyen_nganh int PRIMARY KEY, Chuyen_nganh nvarchar(50));
CREATE TABLE STU_Lop (ID_lop int PRIMARY KEY, Ten_lop nvarchar(50), ID_he int REFERENCES STU_He, ID_khoa int REFERENCES STU_Khoa,
Khoa_hoc int, ID_chuyen_nganh int REFERENCES STU_ChuyenNganh, Nien_khoa nvarchar(20), Ra_truong bit);
CREATE TABLE PLAN_KeHoachMon (ID_kh_mon int PRIMARY KEY, ID_lop int REFERENCES STU_Lop, ID_mon int, Hoc_ky int, Nam_hoc nvarchar(20));
CREATE TABLE PLAN_KeHoachTuan (ID_kh_tuan int PRIMARY KEY, ID_kh int, Tuan int);
CREATE TABLE PLAN_KeHoachMonChiTiet (ID_kh_mon_ct int IDENTITY(1,1) PRIMARY KEY, ID_kh_tuan int REFERENCES PLAN_KeHoachTuan,
ID_kh_mon int REFERENCES PLAN_KeHoachMon, So_tiet int, So_tiet_ly_thuyet int, So_tiet_thuc_hanh int, isTuanThiKetThuc bit);
CREATE TABLE PLAN_MonTinChi_TC (ID_mon_tc int IDENTITY(1,1) PRIMARY KEY, Ky_dang_ky int, Ky_hieu_lop_tc nvarchar(50) NOT NULL, ID_mon int,
So_tin_chi int, He_so float, So_tien float, Ly_thuyet int, Thuc_hanh int, Bai_tap int, Bai_tap_lon int, Locked bit, Elearning bit,
Ghi_chu nvarchar(500));
-- ID_lops: the administrative classes that the credit class is opened for, as '1,2'. Ca_thi: the exam shift on Ngay_thi.
CREATE TABLE PLAN_LopTinChi_TC (ID_lop_tc int IDENTITY(1,1) PRIMARY KEY, ID_lop_lt int, ID_mon_tc int REFERENCES PLAN_MonTinChi_TC,
STT_lop int, So_sv_min int, So_sv_max int, Huy_lop bit, Ly_do nvarchar(500), Ngay_thi datetime, Ca_thi nvarchar(10), Tu_tuan int,
Den_tuan int, ID_dts nvarchar(50), ID_lops nvarchar(50), Si_so int, is_MienHoc bit, He_so_ngoai_gio float, Ghi_chu nvarchar(500),
Ten_lop_hp nvarchar(200));
-- A timetable event belongs to one credit class.
CREATE TABLE PLAN_SukiensTinChi_TC (ID_su_kien int PRIMARY KEY, ID_lop_tc int REFERENCES PLAN_LopTinChi_TC, Thu int, Tiet int,
So_tiet int, Phong nvarchar(50));
GO
CREATE PROCEDURE PLAN_KeHoachMon_SelectByHocKyNamHoc @Hoc_ky int, @Nam_hoc nvarchar(20) AS
SELECT * FROM PLAN_KeHoachMon WHERE Hoc_ky = @Hoc_ky AND Nam_hoc = @Nam_hoc;
GO
CREATE PROCEDURE PLAN_KeHoachTuan_SelectByKeHoach @ID_kh int AS
SELECT * FROM PLAN_KeHoachTuan WHERE ID_kh = @ID_kh ORDER BY Tuan;
GO
CREATE PROCEDURE PLAN_KeHoachMonChiTiet_SelectByHocKyNamHoc @Hoc_ky int, @Nam_hoc nvarchar(20) AS
SELECT c.* FROM PLAN_KeHoachMonChiTiet c JOIN PLAN_KeHoachMon m ON m.ID_kh_mon = c.ID_kh_mon
WHERE m.Hoc_ky = @Hoc_ky AND m.Nam_hoc = @Nam_hoc;
GO
CREATE PROCEDURE PLAN_KeHoachMonChiTiet_Insert @ID_kh_tuan int, @ID_kh_mon int, @So_tiet int, @So_tiet_ly_thuyet int,
@So_tiet_thuc_hanh int, @isTuanThiKetThuc bit AS
INSERT INTO PLAN_KeHoachMonChiTiet (ID_kh_tuan, ID_kh_mon, So_tiet, So_tiet_ly_thuyet, So_tiet_thuc_hanh, isTuanThiKetThuc)
VALUES (@ID_kh_tuan, @ID_kh_mon, @So_tiet, @So_tiet_ly_thuyet, @So_tiet_thuc_hanh, @isTuanThiKetThuc);
RETURN SCOPE_IDENTITY();
GO
CREATE PROCEDURE PLAN_KeHoachMonChiTiet_Update @ID_kh_mon_ct int, @ID_kh_tuan int, @ID_kh_mon int, @So_tiet int,
@So_tiet_ly_thuyet int, @So_tiet_thuc_hanh int, @isTuanThiKetThuc bit AS
UPDATE PLAN_KeHoachMonChiTiet SET ID_kh_tuan = @ID_kh_tuan, ID_kh_mon = @ID_kh_mon, So_tiet = @So_tiet,
So_tiet_ly_thuyet = @So_tiet_ly_thuyet, So_tiet_thuc_hanh = @So_tiet_thuc_hanh, isTuanThiKetThuc = @isTuanThiKetThuc
WHERE ID_kh_mon_ct = @ID_kh_mon_ct;
GO
CREATE PROCEDURE PLAN_LopTinChi_TC_SelectByLopHanhChinh @ID_lop int, @Ky_dang_ky int AS
SELECT l.* FROM PLAN_LopTinChi_TC l JOIN PLAN_MonTinChi_TC m ON m.ID_mon_tc = l.ID_mon_tc
WHERE m.Ky_dang_ky = @Ky_dang_ky AND CONCAT(',', l.ID_lops, ',') LIKE CONCAT('%,', @ID_lop, ',%');
GO
CREATE PROCEDURE PLAN_LopTinChi_TC_SelectKeHoachThiByLopHanhChinh @ID_lop int, @Ky_dang_ky int AS
SELECT l.ID_lop_tc, l.Ngay_thi, l.Ca_thi FROM PLAN_LopTinChi_TC l JOIN PLAN_MonTinChi_TC m ON m.ID_mon_tc = l.ID_mon_tc
WHERE m.Ky_dang_ky = @Ky_dang_ky AND CONCAT(',', l.ID_lops, ',') LIKE CONCAT('%,', @ID_lop, ',%');
GO
CREATE PROCEDURE PLAN_LopTinChi_TC_SelectByKyDangKy @Ky_dang_ky int AS
SELECT l.* FROM PLAN_LopTinChi_TC l JOIN PLAN_MonTinChi_TC m ON m.ID_mon_tc = l.ID_mon_tc WHERE m.Ky_dang_ky = @Ky_dang_ky;
GO
-- ID_kh is read as the key of the credit class whose exam is planned.
CREATE PROCEDURE PLAN_LopTinChi_TC_SelectKeHoachThi @ID_kh int AS
SELECT Ngay_thi, Ca_thi FROM PLAN_LopTinChi_TC WHERE ID_lop_tc = @ID_kh;
GO
CREATE PROCEDURE PLAN_LopTinChi_TC_Insert @ID_lop_lt int, @ID_mon_tc int, @STT_lop int, @So_sv_min int, @So_sv_max int,
@Huy_lop bit, @Ly_do nvarchar(500), @Ngay_thi datetime, @Tu_tuan int, @Den_tuan int, @ID_dts nvarchar(50),
@ID_lops nvarchar(50), @Si_so int, @is_MienHoc bit, @He_so_ngoai_gio float, @Ghi_chu nvarchar(500), @Ten_lop_hp nvarchar(200) AS
INSERT INTO PLAN_LopTinChi_TC (ID_lop_lt, ID_mon_tc, STT_lop, So_sv_min, So_sv_max, Huy_lop, Ly_do, Ngay_thi, Tu_tuan, Den_tuan,
ID_dts, ID_lops, Si_so, is_MienHoc, He_so_ngoai_gio, Ghi_chu, Ten_lop_hp)
VALUES (@ID_lop_lt, @ID_mon_tc, @STT_lop, @So_sv_min, @So_sv_max, @Huy_lop, @Ly_do, @Ngay_thi, @Tu_tuan, @Den_tuan,
@ID_dts, @ID_lops, @Si_so, @is_MienHoc, @He_so_ngoai_gio, @Ghi_chu, @Ten_lop_hp);
RETURN SCOPE_IDENTITY();
GO
CREATE PROCEDURE PLAN_MonTinChi_TC_SelectByKyDangKy @Ky_dang_ky int AS
SELECT * FROM PLAN_MonTinChi_TC WHERE Ky_dang_ky = @Ky_dang_ky;
GO
CREATE PROCEDURE PLAN_MonTinChi_TC_Insert @Ky_dang_ky int, @Ky_hieu_lop_tc nvarchar(50), @ID_mon int, @So_tin_chi int,
@He_so float, @So_tien float, @Ly_thuyet int, @Thuc_hanh int, @Bai_tap int, @Bai_tap_lon int, @Locked bit, @Elearning bit,
@Ghi_chu nvarchar(500) AS
INSERT INTO PLAN_MonTinChi_TC (Ky_dang_ky, Ky_hieu_lop_tc, ID_mon, So_tin_chi, He_so, So_tien, Ly_thuyet, Thuc_hanh, Bai_tap,
Bai_tap_lon, Locked, Elearning, Ghi_chu)
VALUES (@Ky_dang_ky, @Ky_hieu_lop_tc, @ID_mon, @So_tin_chi, @He_so, @So_tien, @Ly_thuyet, @Thuc_hanh, @Bai_tap,
@Bai_tap_lon, @Locked, @Elearning, @Ghi_chu);
RETURN SCOPE_IDENTITY();
GO
CREATE PROCEDURE PLAN_SukiensTinChi_TC_SelectByLopHanhChinh @ID_lop int, @Ky_dang_ky int AS
SELECT s.* FROM PLAN_SukiensTinChi_TC s JOIN PLAN_LopTinChi_TC l ON l.ID_lop_tc = s.ID_lop_tc
JOIN PLAN_MonTinChi_TC m ON m.ID_mon_tc = l.ID_mon_tc
WHERE m.Ky_dang_ky = @Ky_dang_ky AND CONCAT(',', l.ID_lops, ',') LIKE CONCAT('%,', @ID_lop, ',%');
GO
