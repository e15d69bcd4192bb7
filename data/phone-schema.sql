-- PersonWork phone-book database (data/Phone.mdb): schema
-- The "MDB" of PersonWork is a SQLite file on this machine (stubs/ADODB hands the SQL to SQLite).
-- Types: every text column is TEXT; number/line/counts are NUMERIC (read back as Decimal, like Jet).
-- Dates are text: 'yyyy/MM/dd', month keys 'yyyy/MM', stamps 'yyyy/MM/dd HH:mm:ss'.
-- Text columns are COLLATE NOCASE because Jet compares text without regard to case and the code
-- relies on it (e.g. configname 'PersonWorkDisp1Day' in PersonWorkDisp1D/PersonWorkReport against
-- 'PersonWorkDisp1day' elsewhere).
-- No NOT NULL or DEFAULT: every INSERT in the program writes every column.

-- 電話帳（別ファイル Phone.mdb, setting PhoneMdbName）。InputPhoneDialog reads
-- SELECT * FROM M01_Phone WHERE delflg = '0' AND jcode <> '' ORDER BY kananame, jcode
-- and ClassPhone / InputPhoneDialogCol (yobi10) name the columns jcode, phonebook, depart, occupation,
-- kananame, phsInPhone, phsOutPhone.
CREATE TABLE M01_Phone (
    delflg TEXT COLLATE NOCASE,
    jcode TEXT COLLATE NOCASE,
    phonebook TEXT COLLATE NOCASE,
    kananame TEXT COLLATE NOCASE,
    depart TEXT COLLATE NOCASE,
    occupation TEXT COLLATE NOCASE,
    phsinphone TEXT COLLATE NOCASE,
    phsoutphone TEXT COLLATE NOCASE
);
