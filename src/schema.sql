-- sysUtility's schema for MariaDB, which stands in for SQL Server here.
DROP TABLE IF EXISTS S00T_HangHoa;
CREATE TABLE S00T_HangHoa (
  MaHang VARCHAR(50) NOT NULL PRIMARY KEY,
  TenHang_V VARCHAR(255)
);
INSERT INTO S00T_HangHoa VALUES
  ('HH001', 'Bút bi xanh'), ('HH002', 'Giấy A4'), ('HH003', 'Thước kẻ 30cm'),
  ('HH005', 'Bìa hồ sơ'), ('VPP010', 'Kẹp giấy');

DROP TABLE IF EXISTS S00T_HeThong;
CREATE TABLE S00T_HeThong (
  MaTS VARCHAR(50) NOT NULL PRIMARY KEY,
  TenTS VARCHAR(255),
  GiaTri VARCHAR(255),
  Field1 VARCHAR(10)
);
INSERT INTO S00T_HeThong VALUES
  ('FormatNum', 'Định dạng số', '#,##0.####', '1'),
  ('FormatDate', 'Định dạng ngày', 'dd/MM/yyyy', '1');

DROP TABLE IF EXISTS SystemGridView_;
CREATE TABLE SystemGridView_ (
  GridViewName VARCHAR(100) NOT NULL,
  ColName VARCHAR(100) NOT NULL,
  TenViet VARCHAR(255),
  TenAnh VARCHAR(255),
  ColSize INT,
  Visible BOOLEAN,
  AllowEdit BOOLEAN,
  KieuDL VARCHAR(100),
  Format VARCHAR(100),
  DisplayIndex INT,
  PRIMARY KEY (GridViewName, ColName)
);

DROP PROCEDURE IF EXISTS CapNhatDinhDangLuoi;
DELIMITER //
CREATE PROCEDURE CapNhatDinhDangLuoi(IN FormatNum VARCHAR(100), IN FormatDate VARCHAR(100))
BEGIN
  UPDATE SystemGridView_ SET Format = FormatNum
    WHERE KieuDL IN ('System.Decimal', 'System.Int64', 'System.Int32', 'System.Int16', 'System.Double');
  UPDATE SystemGridView_ SET Format = FormatDate WHERE KieuDL = 'System.DateTime';
END //
DELIMITER ;
