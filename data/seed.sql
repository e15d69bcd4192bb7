-- PersonWork main database (data/PersonWork.mdb): seed rows. All names, places and numbers are fictional.
-- The plainest data that lets every job show something; the month with duties is December 2026.
--
-- Sign-in: K01 users 1001/pw1001 (青空 太郎), 1002/pw1002 (白雲 花子), 90001/pw90001 (大森 一郎, 病院長);
-- admin password (M90_Config PersonWorkDisp row 0 yobi11): admin.
-- Trial database: DepartInfo yobi1 = 架空の施設, yobi6 blank (the first admin login sets the expiry).
--
-- ============================ Row_ConfigInt / Row_ConfigStr layout ============================
-- A config read through ClassConfig.Row_ConfigInt/Row_ConfigStr/Row_ConfigIntCol (PersonWorkReport,
-- and DevArrangeLabelPrint rows handed to ClassExcel.Excel_LabelPrint) is laid out ONE ROW PER COLUMN:
--   rows(0)  (number 0)      the config's general row (fonts, sizes, colours); it is NOT a column.
--   rows(i), i = 1 .. cnt    one column (or one label item) each, in number order.
-- Row_ConfigInt/Str(configName, cnt, rows(), item, out(), blank) fills out(i) from rows(i) for
-- i = 1 .. cnt (out sized cnt + 2 at least; out(0) and out(cnt + 1) stay blank), taking the field
-- named by the item:
--     "No"   -> number        "Col" -> yobi1      "Wd"   -> yobi2      "使用" -> yobi3
--     "Ttl"  -> yobi4         "値"  -> yobi5      "入力" -> yobi6      "配置" -> yobi7
-- Row_ConfigIntCol(..., item, positions(), out()) puts rows(i)'s item value at out(positions(i)).
-- Row_Count(uses(), positions(), cnt) counts i = 1 .. cnt + 1 with uses(i) = 1.
-- (PersonWorkReport then makes cnt + 1 grid columns: columns 1 .. cnt from rows 1 .. cnt, plus its
-- hidden tag column, whose 使用 out(cnt + 1) stays 0.)
-- ==============================================================================================
--
-- Text columns left out of an INSERT are set to '' at the end of this file, so every row looks like
-- one the program writes itself (it always writes '' rather than NULL).

-- ------------------------------------------------------------ M90_Config
-- PersonWorkStart row 0 (toolbar): yobi1/yobi2 title font name/size, yobi3/yobi4/yobi5 user label font name/size/style (1 = bold).
INSERT INTO M90_Config (devicechange, configname, number, value, remarks, line, yobi1, yobi2, yobi3, yobi4, yobi5, adddate, addid, addterminal) VALUES ('', 'PersonWorkStart', 0, 'ツールバー', '起動画面', 100, 'sans-serif', '14', 'sans-serif', '12', '1', '2026/12/01 09:00:00', 'setup', 'SETUP');
-- PersonWorkDisp row 0 (common roster settings): yobi5/yobi6 1-day form height/width (yobi6 also its minimum width),
-- yobi9 1-day maximum height, yobi11 admin password, yobi20/yobi21 height/width kept free for the sign-in dialog,
-- yobi22 holiday mark, yobi23 this hospital's name as written in K07 (二次救 days), yobi24 the 二次救 mark,
-- yobi26 name-label colour of the input forms, yobi38 default view (1Day/3Day/1Month), yobi44 admin-mode colour.
INSERT INTO M90_Config (devicechange, configname, number, value, remarks, line, yobi5, yobi6, yobi9, yobi11, yobi20, yobi21, yobi22, yobi23, yobi24, yobi26, yobi38, yobi44, adddate, addid, addterminal) VALUES ('', 'PersonWorkDisp', 0, '日当直表', '部署直 共通', 200, '640', '1100', '900', 'admin', '200', '480', '休日', '当院', '二次救', 'LightYellow', '1Day', 'LightSalmon', '2026/12/01 09:00:00', 'setup', 'SETUP');
-- PersonWorkDisp1day row 0 (1-day view; also read as 'PersonWorkDisp1Day'): value = window title,
-- yobi1 body font, yobi2 body sizes 'size|size for CR/F2 labels', yobi3/yobi4 header font/size, yobi5 body style,
-- three size sets by screen width: up to yobi8 -> yobi6 height, yobi7 width, yobi9 scale; up to yobi18 -> yobi16/17/19;
-- wider (yobi28) -> yobi26/27/29. yobi11/yobi12 day-band switch time and the minute after, yobi21/yobi22 night-band
-- switch time and the minute after, yobi13/yobi14 band titles, yobi20 text colour of the inactive band,
-- yobi23/yobi24 day/night band colours, yobi25 '1' = colours follow the clock, yobi30 standby strip colour,
-- yobi31 labels drawn in standby colours, yobi32 selected-cell colour, yobi33/yobi34 精神科輪番 lines,
-- yobi35 standby header colours 'back|fore'.
INSERT INTO M90_Config (devicechange, configname, number, value, remarks, line, yobi1, yobi2, yobi3, yobi4, yobi5, yobi6, yobi7, yobi8, yobi9, yobi11, yobi12, yobi13, yobi14, yobi16, yobi17, yobi18, yobi19, yobi20, yobi21, yobi22, yobi23, yobi24, yobi25, yobi26, yobi27, yobi28, yobi29, yobi30, yobi31, yobi32, yobi33, yobi34, yobi35, adddate, addid, addterminal) VALUES ('', 'PersonWorkDisp1day', 0, '当直･日直表　表示', '１日表示', 300, 'sans-serif', '11|10', 'sans-serif', '11', '1', '640', '1100', '1366', '1', '08:30', '08:31', '日勤帯', '当直帯', '640', '1100', '1920', '1', 'Gray', '17:30', '17:31', 'LightYellow', 'LightSteelBlue', '1', '760', '1320', '9999', '1.2', 'Linen', 'Label1|Label114|Label116|Label117', 'Aqua', '北病院（輪番）', '00-0000-0000', 'Linen|Black', '2026/12/01 09:00:00', 'setup', 'SETUP');
-- DepartInfo row 0 (facility / trial licence): yobi1 facility name, yobi4 expiry date, yobi5 last use, yobi6 first admin use (blank = not yet).
INSERT INTO M90_Config (devicechange, configname, number, value, remarks, line, yobi1, yobi4, yobi5, yobi6, adddate, addid, addterminal) VALUES ('', 'DepartInfo', 0, '施設情報', '試用版', 400, '架空の施設', '2026/12/31', '2026/01/01 00:00:00', '', '2026/12/01 09:00:00', 'setup', 'SETUP');
-- PersonWorkReport (日当直日誌). Row 0 general: value = title, yobi1 grid items, yobi3/yobi4/yobi5 body font/size/style,
-- size sets yobi6-9 / yobi16-19 / yobi26-29 (height, width, screen width limit, scale), yobi11 number of grids (1 director
-- grid + K06 grids 2..yobi11, chosen by the 3rd field of K06 startdate (日直) / enddate (当直)), yobi13/yobi14 日直/当直 titles,
-- yobi20/yobi21 comment colour/height, yobi22/23/24 header colours (director, 日直, 当直), yobi25 comment box colour,
-- yobi30/yobi31 grid font/size, yobi32 signature indent (full-width spaces), yobi34 zoom choices, yobi36 rows,
-- yobi38 start-day offset when opened from the toolbar (blank = today), yobi44 admin colour.
-- Row 1 = the one grid column (see the Row_Config layout above): No 1, Col 1, Wd 330, 使用 1, Ttl 日誌, 値 dayreport, 入力 1, 配置 16.
INSERT INTO M90_Config (devicechange, configname, number, value, remarks, line, yobi1, yobi3, yobi4, yobi5, yobi6, yobi7, yobi8, yobi9, yobi11, yobi13, yobi14, yobi16, yobi17, yobi18, yobi19, yobi20, yobi21, yobi22, yobi23, yobi24, yobi25, yobi26, yobi27, yobi28, yobi29, yobi30, yobi31, yobi32, yobi34, yobi36, yobi44, adddate, addid, addterminal) VALUES ('', 'PersonWorkReport', 0, '日当直日誌', '日誌 全体', 500, '1', 'sans-serif', '11', '0', '700', '1300', '1366', '0.8', '4', '日直', '当直', '900', '1500', '1920', '1', 'Gold', '200', 'Khaki', 'LightYellow', 'LightSteelBlue', 'LightCyan', '950', '1800', '9999', '1.1', 'sans-serif', '10', '4', '80|90|100|110|120', '60', 'Gold', '2026/12/01 09:00:00', 'setup', 'SETUP');
INSERT INTO M90_Config (devicechange, configname, number, value, remarks, line, yobi1, yobi2, yobi3, yobi4, yobi5, yobi6, yobi7, adddate, addid, addterminal) VALUES ('', 'PersonWorkReport', 1, '日誌', '列1', 510, '1', '330', '1', '日誌', 'dayreport', '1', '16', '2026/12/01 09:00:00', 'setup', 'SETUP');
-- TantouListCol (staff list columns of the input forms): value = column key, yobi2 width, yobi4 title, yobi5 1 = hidden, yobi9 alignment (16/32/64).
INSERT INTO M90_Config (devicechange, configname, number, value, remarks, line, yobi2, yobi4, yobi5, yobi9, adddate, addid, addterminal) VALUES ('', 'TantouListCol', 1, 'No', '担当者一覧 列', 610, '28', 'No', '0', '32', '2026/12/01 09:00:00', 'setup', 'SETUP');
INSERT INTO M90_Config (devicechange, configname, number, value, remarks, line, yobi2, yobi4, yobi5, yobi9, adddate, addid, addterminal) VALUES ('', 'TantouListCol', 2, 'TantouName', '担当者一覧 列', 620, '90', '担当者一覧', '0', '32', '2026/12/01 09:00:00', 'setup', 'SETUP');
INSERT INTO M90_Config (devicechange, configname, number, value, remarks, line, yobi2, yobi4, yobi5, yobi9, adddate, addid, addterminal) VALUES ('', 'TantouListCol', 3, 'Tel', '担当者一覧 列', 630, '70', '電話番号', '0', '32', '2026/12/01 09:00:00', 'setup', 'SETUP');
INSERT INTO M90_Config (devicechange, configname, number, value, remarks, line, yobi2, yobi4, yobi5, yobi9, adddate, addid, addterminal) VALUES ('', 'TantouListCol', 4, 'Work1', '担当者一覧 列', 640, '40', '日直', '0', '32', '2026/12/01 09:00:00', 'setup', 'SETUP');
INSERT INTO M90_Config (devicechange, configname, number, value, remarks, line, yobi2, yobi4, yobi5, yobi9, adddate, addid, addterminal) VALUES ('', 'TantouListCol', 5, 'Work2', '担当者一覧 列', 650, '40', '当直', '0', '32', '2026/12/01 09:00:00', 'setup', 'SETUP');
INSERT INTO M90_Config (devicechange, configname, number, value, remarks, line, yobi2, yobi4, yobi5, yobi9, adddate, addid, addterminal) VALUES ('', 'TantouListCol', 6, 'TantouCode', '担当者一覧 列', 660, '50', 'Code', '1', '32', '2026/12/01 09:00:00', 'setup', 'SETUP');
-- PersonWorkDisp3D: PersonWorkInput3Day row 0 (3-day input, opened from the 3-day view): value = window title,
-- yobi14/yobi15 height/width on first opening (the code's default width 768 leaves the staff list outside the window).
INSERT INTO M90_Config (devicechange, configname, number, value, remarks, line, yobi14, yobi15, adddate, addid, addterminal) VALUES ('', 'PersonWorkInput3Day', 0, '日当直者設定　３日表示', '３日入力', 670, '738', '1100', '2026/12/01 09:00:00', 'setup', 'SETUP');
-- PersonWorkHolidayEdit row 0: yobi1 = hospitals offered for 二次救 / 小児救急 (the code's own default names real places).
INSERT INTO M90_Config (devicechange, configname, number, value, remarks, line, yobi1, adddate, addid, addterminal) VALUES ('', 'PersonWorkHolidayEdit', 0, '休日・二次救設定', '', 700, '当院|東病院|西病院|南病院', '2026/12/01 09:00:00', 'setup', 'SETUP');
-- Library-only Excel jobs: UsageGuidePrint row 0 (legend layout: yobi1 first row, yobi2 row height, yobi3/yobi4 font,
-- yobi5-yobi9 cell columns 'icon|name|text1|text2|text3' for legend positions 1-5, yobi10/yobi11 icon height/width,
-- yobi12 picture columns, yobi13 legend items per row); DevIcon rows (yobi1 '1' plain item, devicechange = category 1-4,
-- remarks = name, yobi3-5 texts, yobi20 icon file); DevArrangeLabelPrint (row 0 general, rows 1.. one label item each:
-- number = item no. of ClassExcel.LabelPrint_Meisai, yobi1 sheet row, yobi2 sheet column, yobi3 使用, yobi4 title).
INSERT INTO M90_Config (devicechange, configname, number, value, remarks, line, yobi1, yobi2, yobi3, yobi4, yobi5, yobi6, yobi10, yobi11, yobi12, yobi13, adddate, addid, addterminal) VALUES ('', 'UsageGuidePrint', 0, '凡例', '', 800, '1', '30', 'sans-serif', '11', 'A|B|C|D|E', 'F|G|H|I|J', '20', '20', 'A|F', '2', '2026/12/01 09:00:00', 'setup', 'SETUP');
INSERT INTO M90_Config (devicechange, configname, number, value, remarks, line, yobi1, yobi3, yobi4, yobi5, adddate, addid, addterminal) VALUES ('1', 'DevIcon', 1, '日直', '日直', 810, '1', '日勤帯', '08:30-17:30', '休日', '2026/12/01 09:00:00', 'setup', 'SETUP');
INSERT INTO M90_Config (devicechange, configname, number, value, remarks, line, yobi1, yobi3, yobi4, yobi5, adddate, addid, addterminal) VALUES ('1', 'DevIcon', 2, '当直', '当直', 820, '1', '当直帯', '17:30-08:30', '毎日', '2026/12/01 09:00:00', 'setup', 'SETUP');
INSERT INTO M90_Config (devicechange, configname, number, value, remarks, line, adddate, addid, addterminal) VALUES ('', 'DevArrangeLabelPrint', 0, '端末ラベル', '', 900, '2026/12/01 09:00:00', 'setup', 'SETUP');
INSERT INTO M90_Config (devicechange, configname, number, value, remarks, line, yobi1, yobi2, yobi3, yobi4, adddate, addid, addterminal) VALUES ('', 'DevArrangeLabelPrint', 2, '配置コード', '', 910, '2', '2', '1', '配置コード', '2026/12/01 09:00:00', 'setup', 'SETUP');
INSERT INTO M90_Config (devicechange, configname, number, value, remarks, line, yobi1, yobi2, yobi3, yobi4, adddate, addid, addterminal) VALUES ('', 'DevArrangeLabelPrint', 7, '端末コード', '', 920, '3', '2', '1', '端末コード', '2026/12/01 09:00:00', 'setup', 'SETUP');
INSERT INTO M90_Config (devicechange, configname, number, value, remarks, line, yobi1, yobi2, yobi3, yobi4, adddate, addid, addterminal) VALUES ('', 'DevArrangeLabelPrint', 8, '端末名', '', 930, '4', '2', '1', '端末名', '2026/12/01 09:00:00', 'setup', 'SETUP');

-- ------------------------------------------------------------ M91_Template
-- TemplateBuilder (devicechange '0', number 0): yobi1/yobi2 designer minimum height/width, yobi3/yobi4 start height/width.
-- ReportForm (devicechange '0', number 0): yobi1/yobi2 template form height/width, yobi3-yobi7 first line number of
-- tabs 1-5, yobi8 last line number, yobi9 '1' = transfer allowed, yobi10/yobi11 designer offsets Y/X.
-- ReportForm1..5 = the tabs of the template input (PwReportTemplate) and of the designer (TemplateBuilder):
-- number 0 = the tab (value = caption, yobi12 colour); number 1.. = one control each: value = report position
-- 'line|item[|suffix]' ('' = not in the report), yobi1 '9' = deleted, yobi2 type (LABEL/TEXTBOX/COMBOBOX/CHECKBOX/...),
-- yobi3 name, yobi4 text or list ('a,b,c' or '#YOBIstart,count' = items in yobi24..), yobi5-8 left/top/width/height,
-- yobi9 max length, yobi10 options (multi, readonly, imeon, editable, 右寄せ, 非表示), yobi11/yobi12 fore/back colour,
-- yobi13/yobi14 font name/size, yobi16 'FALSE' = disabled, yobi21/yobi22 link, yobi23 tab order.
-- line: tab 1 from 11010, tab 2 from 11610, tab 3 from 11710, tab 4 from 11810, tab 5 from 11910 (up to 11999).
INSERT INTO M91_Template (devicechange, configname, number, value, remarks, line, yobi1, yobi2, yobi3, yobi4, adddate, addid, addterminal) VALUES ('0', 'TemplateBuilder', 0, 'テンプレートビルダー', '画面設定', 10000, '500', '1100', '800', '1300', '2026/12/01 09:00:00', 'setup', 'SETUP');
INSERT INTO M91_Template (devicechange, configname, number, value, remarks, line, yobi1, yobi2, yobi3, yobi4, yobi5, yobi6, yobi7, yobi8, yobi9, yobi10, yobi11, adddate, addid, addterminal) VALUES ('0', 'ReportForm', 0, '日誌テンプレート', '画面設定', 11000, '664', '1170', '11010', '11610', '11710', '11810', '11910', '11999', '1', '110', '25', '2026/12/01 09:00:00', 'setup', 'SETUP');
INSERT INTO M91_Template (devicechange, configname, number, value, remarks, line, yobi12, adddate, addid, addterminal) VALUES ('', 'ReportForm1', 0, '当直報告', 'タブ', 11010, '#F0F8FF', '2026/12/01 09:00:00', 'setup', 'SETUP');
INSERT INTO M91_Template (devicechange, configname, number, value, remarks, line, yobi2, yobi3, yobi4, yobi5, yobi6, yobi7, yobi8, yobi13, yobi14, adddate, addid, addterminal) VALUES ('', 'ReportForm1', 1, '1|1', '', 11020, 'LABEL', 'LblPatients', '救急外来患者数：', '20', '20', '150', '24', 'sans-serif', '11', '2026/12/01 09:00:00', 'setup', 'SETUP');
INSERT INTO M91_Template (devicechange, configname, number, value, remarks, line, yobi2, yobi3, yobi4, yobi5, yobi6, yobi7, yobi8, yobi9, yobi10, yobi13, yobi14, yobi23, adddate, addid, addterminal) VALUES ('', 'ReportForm1', 2, '1|2', '', 11030, 'TEXTBOX', 'TxtPatients', '', '180', '20', '60', '24', '4', 'imeoff', 'sans-serif', '11', '10', '2026/12/01 09:00:00', 'setup', 'SETUP');
INSERT INTO M91_Template (devicechange, configname, number, value, remarks, line, yobi2, yobi3, yobi4, yobi5, yobi6, yobi7, yobi8, yobi13, yobi14, adddate, addid, addterminal) VALUES ('', 'ReportForm1', 3, '1|3', '', 11040, 'LABEL', 'LblPatientsUnit', '名', '245', '20', '30', '24', 'sans-serif', '11', '2026/12/01 09:00:00', 'setup', 'SETUP');
INSERT INTO M91_Template (devicechange, configname, number, value, remarks, line, yobi2, yobi3, yobi4, yobi5, yobi6, yobi7, yobi8, yobi13, yobi14, adddate, addid, addterminal) VALUES ('', 'ReportForm1', 4, '2|1', '', 11050, 'LABEL', 'LblAdmit', 'うち入院：', '20', '55', '150', '24', 'sans-serif', '11', '2026/12/01 09:00:00', 'setup', 'SETUP');
INSERT INTO M91_Template (devicechange, configname, number, value, remarks, line, yobi2, yobi3, yobi4, yobi5, yobi6, yobi7, yobi8, yobi9, yobi10, yobi13, yobi14, yobi23, adddate, addid, addterminal) VALUES ('', 'ReportForm1', 5, '2|2', '', 11060, 'TEXTBOX', 'TxtAdmit', '', '180', '55', '60', '24', '4', 'imeoff', 'sans-serif', '11', '20', '2026/12/01 09:00:00', 'setup', 'SETUP');
INSERT INTO M91_Template (devicechange, configname, number, value, remarks, line, yobi2, yobi3, yobi4, yobi5, yobi6, yobi7, yobi8, yobi13, yobi14, adddate, addid, addterminal) VALUES ('', 'ReportForm1', 6, '2|3', '', 11070, 'LABEL', 'LblAdmitUnit', '名', '245', '55', '30', '24', 'sans-serif', '11', '2026/12/01 09:00:00', 'setup', 'SETUP');
INSERT INTO M91_Template (devicechange, configname, number, value, remarks, line, yobi2, yobi3, yobi4, yobi5, yobi6, yobi7, yobi8, yobi13, yobi14, adddate, addid, addterminal) VALUES ('', 'ReportForm1', 7, '3|1', '', 11080, 'LABEL', 'LblState', '状況：', '20', '90', '150', '24', 'sans-serif', '11', '2026/12/01 09:00:00', 'setup', 'SETUP');
INSERT INTO M91_Template (devicechange, configname, number, value, remarks, line, yobi2, yobi3, yobi4, yobi5, yobi6, yobi7, yobi8, yobi13, yobi14, yobi23, adddate, addid, addterminal) VALUES ('', 'ReportForm1', 8, '3|2', '', 11090, 'COMBOBOX', 'CmbState', '特記事項なし,平穏,多忙', '180', '90', '160', '24', 'sans-serif', '11', '30', '2026/12/01 09:00:00', 'setup', 'SETUP');
INSERT INTO M91_Template (devicechange, configname, number, value, remarks, line, yobi2, yobi3, yobi4, yobi5, yobi6, yobi7, yobi8, yobi13, yobi14, adddate, addid, addterminal) VALUES ('', 'ReportForm1', 9, '', '', 11100, 'LABEL', 'LblNote', '特記事項', '20', '125', '150', '24', 'sans-serif', '11', '2026/12/01 09:00:00', 'setup', 'SETUP');
INSERT INTO M91_Template (devicechange, configname, number, value, remarks, line, yobi2, yobi3, yobi4, yobi5, yobi6, yobi7, yobi8, yobi10, yobi13, yobi14, yobi23, adddate, addid, addterminal) VALUES ('', 'ReportForm1', 10, '4|1', '', 11110, 'TEXTBOX', 'TxtNote', '', '20', '150', '500', '120', 'multi imeon', 'sans-serif', '11', '40', '2026/12/01 09:00:00', 'setup', 'SETUP');
INSERT INTO M91_Template (devicechange, configname, number, value, remarks, line, yobi12, adddate, addid, addterminal) VALUES ('', 'ReportForm2', 0, '申し送り', 'タブ', 11610, '#FFF8DC', '2026/12/01 09:00:00', 'setup', 'SETUP');
INSERT INTO M91_Template (devicechange, configname, number, value, remarks, line, yobi2, yobi3, yobi4, yobi5, yobi6, yobi7, yobi8, yobi13, yobi14, adddate, addid, addterminal) VALUES ('', 'ReportForm2', 1, '1|1', '', 11620, 'LABEL', 'LblHandover', '申し送り：', '20', '20', '150', '24', 'sans-serif', '11', '2026/12/01 09:00:00', 'setup', 'SETUP');
INSERT INTO M91_Template (devicechange, configname, number, value, remarks, line, yobi2, yobi3, yobi4, yobi5, yobi6, yobi7, yobi8, yobi10, yobi13, yobi14, yobi23, adddate, addid, addterminal) VALUES ('', 'ReportForm2', 2, '2|1', '', 11630, 'TEXTBOX', 'TxtHandover', '', '20', '50', '500', '120', 'multi imeon', 'sans-serif', '11', '10', '2026/12/01 09:00:00', 'setup', 'SETUP');
INSERT INTO M91_Template (devicechange, configname, number, value, remarks, line, yobi2, yobi3, yobi4, yobi5, yobi6, yobi7, yobi8, yobi13, yobi14, yobi23, adddate, addid, addterminal) VALUES ('', 'ReportForm2', 3, '', '', 11640, 'CHECKBOX', 'ChkDoctor', '主治医へ連絡済', '20', '180', '200', '24', 'sans-serif', '11', '20', '2026/12/01 09:00:00', 'setup', 'SETUP');
INSERT INTO M91_Template (devicechange, configname, number, value, remarks, line, adddate, addid, addterminal) VALUES ('', 'ReportForm3', 0, '設備', 'タブ', 11710, '2026/12/01 09:00:00', 'setup', 'SETUP');
INSERT INTO M91_Template (devicechange, configname, number, value, remarks, line, yobi2, yobi3, yobi4, yobi5, yobi6, yobi7, yobi8, yobi13, yobi14, adddate, addid, addterminal) VALUES ('', 'ReportForm3', 1, '1|1', '', 11720, 'LABEL', 'LblEquip', '設備・機器：', '20', '20', '150', '24', 'sans-serif', '11', '2026/12/01 09:00:00', 'setup', 'SETUP');
INSERT INTO M91_Template (devicechange, configname, number, value, remarks, line, yobi2, yobi3, yobi4, yobi5, yobi6, yobi7, yobi8, yobi13, yobi14, yobi23, yobi24, yobi25, yobi26, adddate, addid, addterminal) VALUES ('', 'ReportForm3', 2, '1|2', '', 11730, 'COMBOBOX', 'CmbEquip', '#YOBI24,3', '180', '20', '160', '24', 'sans-serif', '11', '10', '異常なし', '要点検', '故障あり', '2026/12/01 09:00:00', 'setup', 'SETUP');
INSERT INTO M91_Template (devicechange, configname, number, value, remarks, line, adddate, addid, addterminal) VALUES ('', 'ReportForm4', 0, '連絡', 'タブ', 11810, '2026/12/01 09:00:00', 'setup', 'SETUP');
INSERT INTO M91_Template (devicechange, configname, number, value, remarks, line, yobi2, yobi3, yobi4, yobi5, yobi6, yobi7, yobi8, yobi13, yobi14, adddate, addid, addterminal) VALUES ('', 'ReportForm4', 1, '1|1', '', 11820, 'LABEL', 'LblContact', '連絡先：', '20', '20', '150', '24', 'sans-serif', '11', '2026/12/01 09:00:00', 'setup', 'SETUP');
INSERT INTO M91_Template (devicechange, configname, number, value, remarks, line, yobi2, yobi3, yobi4, yobi5, yobi6, yobi7, yobi8, yobi10, yobi13, yobi14, yobi23, adddate, addid, addterminal) VALUES ('', 'ReportForm4', 2, '1|2', '', 11830, 'TEXTBOX', 'TxtContact', '', '180', '20', '300', '24', 'imeon', 'sans-serif', '11', '10', '2026/12/01 09:00:00', 'setup', 'SETUP');
INSERT INTO M91_Template (devicechange, configname, number, value, remarks, line, adddate, addid, addterminal) VALUES ('', 'ReportForm5', 0, 'その他', 'タブ', 11910, '2026/12/01 09:00:00', 'setup', 'SETUP');
INSERT INTO M91_Template (devicechange, configname, number, value, remarks, line, yobi2, yobi3, yobi4, yobi5, yobi6, yobi7, yobi8, yobi10, yobi13, yobi14, yobi23, adddate, addid, addterminal) VALUES ('', 'ReportForm5', 1, '1|1', '', 11920, 'TEXTBOX', 'TxtOther', '', '20', '20', '500', '120', 'multi imeon', 'sans-serif', '11', '10', '2026/12/01 09:00:00', 'setup', 'SETUP');

-- ------------------------------------------------------------ M09_Name
-- K01 利用者: namecode = user id, linkdivision1 = password (plain text is accepted), yobi1-20 = saved department filter.
INSERT INTO M09_Name (namedivision, namecode, namename, shortname1, linkdivision1, linkdivision2, line, comment, adddate, addid, addterminal) VALUES ('K01', '1001', '青空　太郎', '青空', 'pw1001', '一般', 10010, '利用者', '2026/12/01 09:00:00', 'setup', 'SETUP');
INSERT INTO M09_Name (namedivision, namecode, namename, shortname1, linkdivision1, linkdivision2, line, comment, adddate, addid, addterminal) VALUES ('K01', '1002', '白雲　花子', '白雲', 'pw1002', '一般', 10020, '利用者', '2026/12/01 09:00:00', 'setup', 'SETUP');
INSERT INTO M09_Name (namedivision, namecode, namename, shortname1, linkdivision1, linkdivision2, line, comment, adddate, addid, addterminal) VALUES ('K01', '90001', '大森　一郎', '大森', 'pw90001', '病院長', 10030, '利用者（病院長）', '2026/12/01 09:00:00', 'setup', 'SETUP');
-- K06 部署直 (shifts): namecode = shift code (the 1-day view's labels carry codes 6010-6180 and 60090 in their Tag), namename,
-- shortname1 header text, shortname2 'dayTitle|colNo|nightTitle|colNo' ('-' = band not used), shortname3 'back|fore' colours,
-- linkdivision1 common PHS 'a|b|c', linkdivision2 '電話番号付' = paste with phone, startdate/enddate '日直|1|grid' / '当直|2|grid'
-- (journal grid 2..5 of the shift's 日直 / 当直; 0 = none; every row needs all three fields), yobi1-5 display orders,
-- yobi11-30 phone choices 'number|label', yobi31/33/35/37 a label name of PersonWorkDisp1D and yobi32/34/36/38 its new Tag
-- (its first 3 characters + code + the rest): Label151, Label156, Label206 and Label256 carry incomplete Tags in the designer
-- and must be retargeted; so do the ＥＲ直 cells Label115/165/215/265 (6080) and the 待機 cells Label216/217/266/267 (6160).
-- Body Tags are 'kind|code|Bd|band|mark|slot' (mark CR = the second body font size, 待機 = standby colours; slot '' = both
-- slots, 1 or 2 = that slot only): the designer puts CR in the slot field of Label152/252 (6020), which would show nothing,
-- so they are retargeted with CR as the mark.
-- Every code in a label Tag needs its row here (a click on a cell without one fails): 6150 and the 待機 labels 6170/6180 sit
-- in the standby strip and read the day band, 60090 reads the night band and shows its second slot only.
INSERT INTO M09_Name (namedivision, namecode, namename, shortname1, shortname2, shortname3, linkdivision1, linkdivision2, line, comment, startdate, enddate, yobi1, yobi2, yobi3, yobi4, yobi5, yobi11, yobi31, yobi32, adddate, addid, addterminal) VALUES ('K06', '6010', '日直', '日直', '日直|1|-|2', 'LightPink|Black', '', '', 60010, '日勤帯の日直', '日直|1|2', '当直|2|0', '01', '01', '01', '01', '01', '7400|日直室', 'Label151', '拡大||Bd|1|1|', '2026/12/01 09:00:00', 'setup', 'SETUP');
INSERT INTO M09_Name (namedivision, namecode, namename, shortname1, shortname2, shortname3, linkdivision1, linkdivision2, line, comment, startdate, enddate, yobi1, yobi2, yobi3, yobi4, yobi5, yobi11, yobi12, adddate, addid, addterminal) VALUES ('K06', '6030', '内科当直', '内科', '日直|3|当直|4', 'LightBlue|Black', '8101|8102', '電話番号付', 60030, '内科の日直・当直', '日直|1|2', '当直|2|2', '02', '02', '02', '02', '02', '7100|内科医局', '7150|内科病棟', '2026/12/01 09:00:00', 'setup', 'SETUP');
INSERT INTO M09_Name (namedivision, namecode, namename, shortname1, shortname2, shortname3, linkdivision1, linkdivision2, line, comment, startdate, enddate, yobi1, yobi2, yobi3, yobi4, yobi5, yobi11, adddate, addid, addterminal) VALUES ('K06', '6040', '外科当直', '外科', '日直|5|当直|6', 'LightGreen|Black', '8201', '', 60040, '外科の日直・当直', '日直|1|3', '当直|2|3', '03', '03', '03', '03', '03', '7200|外科医局', '2026/12/01 09:00:00', 'setup', 'SETUP');
INSERT INTO M09_Name (namedivision, namecode, namename, shortname1, shortname2, shortname3, linkdivision1, linkdivision2, line, comment, startdate, enddate, yobi1, yobi2, yobi3, yobi4, yobi5, yobi11, yobi31, yobi32, yobi33, yobi34, yobi35, yobi36, adddate, addid, addterminal) VALUES ('K06', '6060', '小児科当直', '小児科', '日直|7|当直|8', 'Moccasin|Black', '', '', 60060, '小児科の日直・当直', '日直|1|3', '当直|2|3', '04', '04', '04', '04', '04', '7300|小児科医局', 'Label156', '拡大||Bd|1|1|', 'Label206', '拡大||Hd|2|', 'Label256', '拡大||Bd|2|1|', '2026/12/01 09:00:00', 'setup', 'SETUP');
INSERT INTO M09_Name (namedivision, namecode, namename, shortname1, shortname2, shortname3, linkdivision1, linkdivision2, line, comment, startdate, enddate, yobi1, yobi2, yobi3, yobi4, yobi5, yobi11, yobi31, yobi32, yobi33, yobi34, adddate, addid, addterminal) VALUES ('K06', '6020', 'ICU当直', 'ICU', '日直|9|当直|10', 'Plum|Black', '8601', '', 60020, 'ICUの日直・当直', '日直|1|4', '当直|2|4', '05', '05', '05', '05', '05', '7600|ICU', 'Label152', '拡大||Bd|1|CR|', 'Label252', '拡大||Bd|2|CR|', '2026/12/01 09:00:00', 'setup', 'SETUP');
INSERT INTO M09_Name (namedivision, namecode, namename, shortname1, shortname2, shortname3, linkdivision1, linkdivision2, line, comment, startdate, enddate, yobi1, yobi2, yobi3, yobi4, yobi5, yobi11, adddate, addid, addterminal) VALUES ('K06', '6050', '循環器当直', '循環器', '日直|11|当直|12', 'LightSalmon|Black', '', '', 60050, '循環器内科の日直・当直', '日直|1|2', '当直|2|2', '06', '06', '06', '06', '06', '7110|循環器医局', '2026/12/01 09:00:00', 'setup', 'SETUP');
INSERT INTO M09_Name (namedivision, namecode, namename, shortname1, shortname2, shortname3, linkdivision1, linkdivision2, line, comment, startdate, enddate, yobi1, yobi2, yobi3, yobi4, yobi5, yobi11, adddate, addid, addterminal) VALUES ('K06', '6070', '整形外科当直', '整形外科', '日直|13|当直|14', 'PeachPuff|Black', '', '', 60070, '整形外科の日直・当直', '日直|1|3', '当直|2|3', '07', '07', '07', '07', '07', '7210|整形外科医局', '2026/12/01 09:00:00', 'setup', 'SETUP');
INSERT INTO M09_Name (namedivision, namecode, namename, shortname1, shortname2, shortname3, linkdivision1, linkdivision2, line, comment, startdate, enddate, yobi1, yobi2, yobi3, yobi4, yobi5, yobi11, yobi31, yobi32, yobi33, yobi34, yobi35, yobi36, yobi37, yobi38, adddate, addid, addterminal) VALUES ('K06', '6080', '救急外来', '救急外来', '日直|15|当直|16', 'Tomato|White', '8801|8802', '電話番号付', 60080, '救急外来の日直・当直', '日直|1|4', '当直|2|4', '08', '08', '08', '08', '08', '7800|救急外来', 'Label115', '拡大||Hd|1|', 'Label165', '拡大||Bd|1|CR|', 'Label215', '拡大||Hd|2|', 'Label265', '拡大||Bd|2|CR|', '2026/12/01 09:00:00', 'setup', 'SETUP');
INSERT INTO M09_Name (namedivision, namecode, namename, shortname1, shortname2, shortname3, linkdivision1, linkdivision2, line, comment, startdate, enddate, yobi1, yobi2, yobi3, yobi4, yobi5, yobi11, adddate, addid, addterminal) VALUES ('K06', '6090', '産婦人科当直', '産婦人科', '日直|17|当直|18', 'Pink|Black', '', '', 60090, '産婦人科の日直・当直', '日直|1|3', '当直|2|3', '09', '09', '09', '09', '09', '7250|産婦人科医局', '2026/12/01 09:00:00', 'setup', 'SETUP');
INSERT INTO M09_Name (namedivision, namecode, namename, shortname1, shortname2, shortname3, linkdivision1, linkdivision2, line, comment, startdate, enddate, yobi1, yobi2, yobi3, yobi4, yobi5, yobi11, adddate, addid, addterminal) VALUES ('K06', '6100', '脳外科当直', '脳外科', '日直|19|当直|20', 'Aquamarine|Black', '', '', 60100, '脳神経外科の日直・当直', '日直|1|3', '当直|2|3', '10', '10', '10', '10', '10', '7260|脳外科医局', '2026/12/01 09:00:00', 'setup', 'SETUP');
INSERT INTO M09_Name (namedivision, namecode, namename, shortname1, shortname2, shortname3, linkdivision1, linkdivision2, line, comment, startdate, enddate, yobi1, yobi2, yobi3, yobi4, yobi5, yobi11, adddate, addid, addterminal) VALUES ('K06', '6110', 'NICU当直', 'NICU', '日直|21|当直|22', 'PaleGreen|Black', '', '', 60110, 'NICUの日直・当直', '日直|1|3', '当直|2|3', '11', '11', '11', '11', '11', '7350|NICU', '2026/12/01 09:00:00', 'setup', 'SETUP');
INSERT INTO M09_Name (namedivision, namecode, namename, shortname1, shortname2, shortname3, linkdivision1, linkdivision2, line, comment, startdate, enddate, yobi1, yobi2, yobi3, yobi4, yobi5, yobi11, adddate, addid, addterminal) VALUES ('K06', '6120', '看護師長当直', '看護師長', '日直|23|当直|24', 'Thistle|Black', '', '', 60120, '看護師長の日直・当直', '日直|1|2', '当直|2|2', '12', '12', '12', '12', '12', '7000|看護部', '2026/12/01 09:00:00', 'setup', 'SETUP');
INSERT INTO M09_Name (namedivision, namecode, namename, shortname1, shortname2, shortname3, linkdivision1, linkdivision2, line, comment, startdate, enddate, yobi1, yobi2, yobi3, yobi4, yobi5, yobi11, adddate, addid, addterminal) VALUES ('K06', '6130', '薬剤科当直', '薬剤科', '日直|25|当直|26', 'Wheat|Black', '', '', 60130, '薬剤科の日直・当直', '日直|1|4', '当直|2|4', '13', '13', '13', '13', '13', '7050|薬剤科', '2026/12/01 09:00:00', 'setup', 'SETUP');
INSERT INTO M09_Name (namedivision, namecode, namename, shortname1, shortname2, shortname3, linkdivision1, linkdivision2, line, comment, startdate, enddate, yobi1, yobi2, yobi3, yobi4, yobi5, yobi11, adddate, addid, addterminal) VALUES ('K06', '6140', '検査科当直', '検査科', '日直|27|当直|28', 'PaleTurquoise|Black', '', '', 60140, '検査科の日直・当直', '日直|1|4', '当直|2|4', '14', '14', '14', '14', '14', '7060|検査科', '2026/12/01 09:00:00', 'setup', 'SETUP');
INSERT INTO M09_Name (namedivision, namecode, namename, shortname1, shortname2, shortname3, linkdivision1, linkdivision2, line, comment, startdate, enddate, yobi1, yobi2, yobi3, yobi4, yobi5, yobi11, adddate, addid, addterminal) VALUES ('K06', '6150', '麻酔科待機', '麻酔科', '待機|29|-|30', 'Gold|Black', '', '', 60150, '麻酔科の待機（日勤帯）', '日直|1|4', '当直|2|0', '15', '15', '15', '15', '15', '7500|麻酔科医局', '2026/12/01 09:00:00', 'setup', 'SETUP');
INSERT INTO M09_Name (namedivision, namecode, namename, shortname1, shortname2, shortname3, linkdivision1, linkdivision2, line, comment, startdate, enddate, yobi1, yobi2, yobi3, yobi4, yobi5, yobi11, yobi31, yobi32, yobi33, yobi34, yobi35, yobi36, yobi37, yobi38, adddate, addid, addterminal) VALUES ('K06', '6160', '放射線科待機', '放射線科', '待機|31|待機|32', 'Silver|Black', '', '', 60160, '放射線科の待機', '日直|1|4', '当直|2|4', '16', '16', '16', '16', '16', '7510|放射線科', 'Label217', '待機||Hd|1|', 'Label267', '待機||Bd|1|1|', 'Label216', '待機||Hd|2|', 'Label266', '待機||Bd|2|1|', '2026/12/01 09:00:00', 'setup', 'SETUP');
INSERT INTO M09_Name (namedivision, namecode, namename, shortname1, shortname2, shortname3, linkdivision1, linkdivision2, line, comment, startdate, enddate, yobi1, yobi2, yobi3, yobi4, yobi5, yobi11, adddate, addid, addterminal) VALUES ('K06', '6170', '手術室待機', '手術室', '待機|33|-|34', 'LightGray|Black', '8701', '', 60170, '手術室の待機（日勤帯）', '日直|1|4', '当直|2|0', '17', '17', '17', '17', '17', '7700|手術室', '2026/12/01 09:00:00', 'setup', 'SETUP');
INSERT INTO M09_Name (namedivision, namecode, namename, shortname1, shortname2, shortname3, linkdivision1, linkdivision2, line, comment, startdate, enddate, yobi1, yobi2, yobi3, yobi4, yobi5, yobi11, adddate, addid, addterminal) VALUES ('K06', '6180', '臨床工学待機', 'ＣＥ', '待機|35|-|36', 'Orange|Black', '', '', 60180, '臨床工学技士の待機（日勤帯）', '日直|1|4', '当直|2|0', '18', '18', '18', '18', '18', '7750|臨床工学室', '2026/12/01 09:00:00', 'setup', 'SETUP');
INSERT INTO M09_Name (namedivision, namecode, namename, shortname1, shortname2, shortname3, linkdivision1, linkdivision2, line, comment, startdate, enddate, yobi1, yobi2, yobi3, yobi4, yobi5, yobi11, adddate, addid, addterminal) VALUES ('K06', '60090', '小児科待機', '小児科', '-|37|待機|38', 'LightCyan|Black', '', '', 60190, '小児科の待機（当直帯、２人目を１日表示）', '日直|1|0', '当直|2|4', '19', '19', '19', '19', '19', '7310|小児科病棟', '2026/12/01 09:00:00', 'setup', 'SETUP');
-- K61 院長・副院長 (director grid of the journal): shortname2 titles as K06, shortname3 'back|fore', linkdivision2 'code|name|tel'.
INSERT INTO M09_Name (namedivision, namecode, namename, shortname1, shortname2, shortname3, linkdivision2, line, comment, adddate, addid, addterminal) VALUES ('K61', '9001', '病院長', '院長', '院長日誌|1|院長日誌|2', 'Gold|Black', '90001|大森　一郎|1000', 61010, '病院長', '2026/12/01 09:00:00', 'setup', 'SETUP');
INSERT INTO M09_Name (namedivision, namecode, namename, shortname1, shortname2, shortname3, linkdivision2, line, comment, adddate, addid, addterminal) VALUES ('K61', '9002', '副院長', '副院長', '副院長日誌|1|副院長日誌|2', 'Khaki|Black', '90002|小川　二郎|1001', 61020, '副院長', '2026/12/01 09:00:00', 'setup', 'SETUP');
-- K03 担当者 (staff of a shift, from the phone book): namecode = jcode, linkdivision1 = shift code, linkdivision2 = shift name,
-- shortname1-3 = name without space / first 2 / first 1 letters of the family name, yobi1 department, yobi2 occupation,
-- yobi3 PHS (in), yobi4 phone (out), yobi5 kana; line 30010.. in list order.
INSERT INTO M09_Name (namedivision, namecode, namename, shortname1, shortname2, shortname3, linkdivision1, linkdivision2, line, yobi1, yobi2, yobi3, yobi4, yobi5, adddate, addid, addterminal) VALUES ('K03', '40001', '森田　花子', '森田花子', '森田', '森', '6010', '日直', 30010, '総合診療科', '医師', '7401', '000-0000-4001', 'モリタ　ハナコ', '2026/12/01 09:00:00', 'setup', 'SETUP');
INSERT INTO M09_Name (namedivision, namecode, namename, shortname1, shortname2, shortname3, linkdivision1, linkdivision2, line, yobi1, yobi2, yobi3, yobi4, yobi5, adddate, addid, addterminal) VALUES ('K03', '40002', '林　桜子', '林桜子', '林', '林', '6010', '日直', 30020, '総合診療科', '医師', '7402', '000-0000-4002', 'ハヤシ　サクラコ', '2026/12/01 09:00:00', 'setup', 'SETUP');
INSERT INTO M09_Name (namedivision, namecode, namename, shortname1, shortname2, shortname3, linkdivision1, linkdivision2, line, yobi1, yobi2, yobi3, yobi4, yobi5, adddate, addid, addterminal) VALUES ('K03', '10001', '春山　一郎', '春山一郎', '春山', '春', '6030', '内科当直', 30030, '内科', '医師', '7101', '000-0000-1001', 'ハルヤマ　イチロウ', '2026/12/01 09:00:00', 'setup', 'SETUP');
INSERT INTO M09_Name (namedivision, namecode, namename, shortname1, shortname2, shortname3, linkdivision1, linkdivision2, line, yobi1, yobi2, yobi3, yobi4, yobi5, adddate, addid, addterminal) VALUES ('K03', '10002', '夏川　二郎', '夏川二郎', '夏川', '夏', '6030', '内科当直', 30040, '内科', '医師', '7102', '000-0000-1002', 'ナツカワ　ジロウ', '2026/12/01 09:00:00', 'setup', 'SETUP');
INSERT INTO M09_Name (namedivision, namecode, namename, shortname1, shortname2, shortname3, linkdivision1, linkdivision2, line, yobi1, yobi2, yobi3, yobi4, yobi5, adddate, addid, addterminal) VALUES ('K03', '10003', '秋野　三郎', '秋野三郎', '秋野', '秋', '6030', '内科当直', 30050, '内科', '医師', '7103', '000-0000-1003', 'アキノ　サブロウ', '2026/12/01 09:00:00', 'setup', 'SETUP');
INSERT INTO M09_Name (namedivision, namecode, namename, shortname1, shortname2, shortname3, linkdivision1, linkdivision2, line, yobi1, yobi2, yobi3, yobi4, yobi5, adddate, addid, addterminal) VALUES ('K03', '20001', '冬木　四郎', '冬木四郎', '冬木', '冬', '6040', '外科当直', 30060, '外科', '医師', '7201', '000-0000-2001', 'フユキ　シロウ', '2026/12/01 09:00:00', 'setup', 'SETUP');
INSERT INTO M09_Name (namedivision, namecode, namename, shortname1, shortname2, shortname3, linkdivision1, linkdivision2, line, yobi1, yobi2, yobi3, yobi4, yobi5, adddate, addid, addterminal) VALUES ('K03', '20002', '朝日　五郎', '朝日五郎', '朝日', '朝', '6040', '外科当直', 30070, '外科', '医師', '7202', '000-0000-2002', 'アサヒ　ゴロウ', '2026/12/01 09:00:00', 'setup', 'SETUP');
INSERT INTO M09_Name (namedivision, namecode, namename, shortname1, shortname2, shortname3, linkdivision1, linkdivision2, line, yobi1, yobi2, yobi3, yobi4, yobi5, adddate, addid, addterminal) VALUES ('K03', '20003', '夕月　六郎', '夕月六郎', '夕月', '夕', '6040', '外科当直', 30080, '外科', '医師', '7203', '000-0000-2003', 'ユウヅキ　ロクロウ', '2026/12/01 09:00:00', 'setup', 'SETUP');
INSERT INTO M09_Name (namedivision, namecode, namename, shortname1, shortname2, shortname3, linkdivision1, linkdivision2, line, yobi1, yobi2, yobi3, yobi4, yobi5, adddate, addid, addterminal) VALUES ('K03', '30001', '星野　光', '星野光', '星野', '星', '6060', '小児科当直', 30090, '小児科', '医師', '7301', '000-0000-3001', 'ホシノ　ヒカル', '2026/12/01 09:00:00', 'setup', 'SETUP');
INSERT INTO M09_Name (namedivision, namecode, namename, shortname1, shortname2, shortname3, linkdivision1, linkdivision2, line, yobi1, yobi2, yobi3, yobi4, yobi5, adddate, addid, addterminal) VALUES ('K03', '30002', '月岡　静香', '月岡静香', '月岡', '月', '6060', '小児科当直', 30100, '小児科', '医師', '7302', '000-0000-3002', 'ツキオカ　シズカ', '2026/12/01 09:00:00', 'setup', 'SETUP');
INSERT INTO M09_Name (namedivision, namecode, namename, shortname1, shortname2, shortname3, linkdivision1, linkdivision2, line, yobi1, yobi2, yobi3, yobi4, yobi5, adddate, addid, addterminal) VALUES ('K03', '60201', '青木　誠', '青木誠', '青木', '青', '6020', 'ICU当直', 30110, '集中治療科', '医師', '7601', '000-0000-0201', 'アオキ　マコト', '2026/12/01 09:00:00', 'setup', 'SETUP');
INSERT INTO M09_Name (namedivision, namecode, namename, shortname1, shortname2, shortname3, linkdivision1, linkdivision2, line, yobi1, yobi2, yobi3, yobi4, yobi5, adddate, addid, addterminal) VALUES ('K03', '60202', '石田　歩', '石田歩', '石田', '石', '6020', 'ICU当直', 30120, '集中治療科', '医師', '7602', '000-0000-0202', 'イシダ　アユミ', '2026/12/01 09:00:00', 'setup', 'SETUP');
INSERT INTO M09_Name (namedivision, namecode, namename, shortname1, shortname2, shortname3, linkdivision1, linkdivision2, line, yobi1, yobi2, yobi3, yobi4, yobi5, adddate, addid, addterminal) VALUES ('K03', '60501', '上野　修', '上野修', '上野', '上', '6050', '循環器当直', 30130, '循環器内科', '医師', '7111', '000-0000-0501', 'ウエノ　オサム', '2026/12/01 09:00:00', 'setup', 'SETUP');
INSERT INTO M09_Name (namedivision, namecode, namename, shortname1, shortname2, shortname3, linkdivision1, linkdivision2, line, yobi1, yobi2, yobi3, yobi4, yobi5, adddate, addid, addterminal) VALUES ('K03', '60502', '岡本　梓', '岡本梓', '岡本', '岡', '6050', '循環器当直', 30140, '循環器内科', '医師', '7112', '000-0000-0502', 'オカモト　アズサ', '2026/12/01 09:00:00', 'setup', 'SETUP');
INSERT INTO M09_Name (namedivision, namecode, namename, shortname1, shortname2, shortname3, linkdivision1, linkdivision2, line, yobi1, yobi2, yobi3, yobi4, yobi5, adddate, addid, addterminal) VALUES ('K03', '60701', '北村　剛', '北村剛', '北村', '北', '6070', '整形外科当直', 30150, '整形外科', '医師', '7211', '000-0000-0701', 'キタムラ　ツヨシ', '2026/12/01 09:00:00', 'setup', 'SETUP');
INSERT INTO M09_Name (namedivision, namecode, namename, shortname1, shortname2, shortname3, linkdivision1, linkdivision2, line, yobi1, yobi2, yobi3, yobi4, yobi5, adddate, addid, addterminal) VALUES ('K03', '60702', '小島　茜', '小島茜', '小島', '小', '6070', '整形外科当直', 30160, '整形外科', '医師', '7212', '000-0000-0702', 'コジマ　アカネ', '2026/12/01 09:00:00', 'setup', 'SETUP');
INSERT INTO M09_Name (namedivision, namecode, namename, shortname1, shortname2, shortname3, linkdivision1, linkdivision2, line, yobi1, yobi2, yobi3, yobi4, yobi5, adddate, addid, addterminal) VALUES ('K03', '60801', '桜井　翔', '桜井翔', '桜井', '桜', '6080', '救急外来', 30170, '救急科', '医師', '7801', '000-0000-0801', 'サクライ　ショウ', '2026/12/01 09:00:00', 'setup', 'SETUP');
INSERT INTO M09_Name (namedivision, namecode, namename, shortname1, shortname2, shortname3, linkdivision1, linkdivision2, line, yobi1, yobi2, yobi3, yobi4, yobi5, adddate, addid, addterminal) VALUES ('K03', '60802', '清水　葵', '清水葵', '清水', '清', '6080', '救急外来', 30180, '救急科', '医師', '7802', '000-0000-0802', 'シミズ　アオイ', '2026/12/01 09:00:00', 'setup', 'SETUP');
INSERT INTO M09_Name (namedivision, namecode, namename, shortname1, shortname2, shortname3, linkdivision1, linkdivision2, line, yobi1, yobi2, yobi3, yobi4, yobi5, adddate, addid, addterminal) VALUES ('K03', '61701', '中野　瞳', '中野瞳', '中野', '中', '6170', '手術室待機', 30190, '手術室', '看護師', '7701', '000-0000-1701', 'ナカノ　ヒトミ', '2026/12/01 09:00:00', 'setup', 'SETUP');
INSERT INTO M09_Name (namedivision, namecode, namename, shortname1, shortname2, shortname3, linkdivision1, linkdivision2, line, yobi1, yobi2, yobi3, yobi4, yobi5, adddate, addid, addterminal) VALUES ('K03', '61702', '西田　楓', '西田楓', '西田', '西', '6170', '手術室待機', 30200, '手術室', '看護師', '7702', '000-0000-1702', 'ニシダ　カエデ', '2026/12/01 09:00:00', 'setup', 'SETUP');
INSERT INTO M09_Name (namedivision, namecode, namename, shortname1, shortname2, shortname3, linkdivision1, linkdivision2, line, yobi1, yobi2, yobi3, yobi4, yobi5, adddate, addid, addterminal) VALUES ('K03', '60091', '高田　光一', '高田光一', '高田', '高', '60090', '小児科待機', 30210, '小児科', '医師', '7311', '000-0000-0091', 'タカダ　コウイチ', '2026/12/01 09:00:00', 'setup', 'SETUP');
INSERT INTO M09_Name (namedivision, namecode, namename, shortname1, shortname2, shortname3, linkdivision1, linkdivision2, line, yobi1, yobi2, yobi3, yobi4, yobi5, adddate, addid, addterminal) VALUES ('K03', '60092', '田村　真央', '田村真央', '田村', '田', '60090', '小児科待機', 30220, '小児科', '医師', '7312', '000-0000-0092', 'タムラ　マオ', '2026/12/01 09:00:00', 'setup', 'SETUP');
-- K07 休診日・二次救, one row per month (namecode 'yyyyMM', line 70010 + 10 x months since 2024/01):
-- yobiN = day N 'HolidayName|二次救1|二次救2|小児救急' (HolidayName 休診日 marks a holiday; 当院 = PersonWorkDisp yobi23).
INSERT INTO M09_Name (namedivision, namecode, namename, line, yobi1, yobi2, yobi3, yobi4, yobi5, yobi6, yobi7, yobi8, yobi9, yobi10, yobi11, yobi12, yobi13, yobi14, yobi15, yobi16, yobi17, yobi18, yobi19, yobi20, yobi21, yobi22, yobi23, yobi24, yobi25, yobi26, yobi27, yobi28, yobi29, yobi30, adddate, addid, addterminal) VALUES ('K07', '202611', '2026年11月', 70350, '休診日|東病院|西病院|西病院', '|西病院|南病院|東病院', '休診日|南病院|当院|西病院', '|当院|東病院|東病院', '|東病院|西病院|西病院', '|西病院|南病院|東病院', '|南病院|当院|西病院', '休診日|当院|東病院|東病院', '|東病院|西病院|西病院', '|西病院|南病院|東病院', '|南病院|当院|西病院', '|当院|東病院|東病院', '|東病院|西病院|西病院', '|西病院|南病院|東病院', '休診日|南病院|当院|西病院', '|当院|東病院|東病院', '|東病院|西病院|西病院', '|西病院|南病院|東病院', '|南病院|当院|西病院', '|当院|東病院|東病院', '|東病院|西病院|西病院', '休診日|西病院|南病院|東病院', '休診日|南病院|当院|西病院', '|当院|東病院|東病院', '|東病院|西病院|西病院', '|西病院|南病院|東病院', '|南病院|当院|西病院', '|当院|東病院|東病院', '休診日|東病院|西病院|西病院', '|西病院|南病院|東病院', '2026/12/01 09:00:00', 'setup', 'SETUP');
INSERT INTO M09_Name (namedivision, namecode, namename, line, yobi1, yobi2, yobi3, yobi4, yobi5, yobi6, yobi7, yobi8, yobi9, yobi10, yobi11, yobi12, yobi13, yobi14, yobi15, yobi16, yobi17, yobi18, yobi19, yobi20, yobi21, yobi22, yobi23, yobi24, yobi25, yobi26, yobi27, yobi28, yobi29, yobi30, yobi31, adddate, addid, addterminal) VALUES ('K07', '202612', '2026年12月', 70360, '|東病院|西病院|西病院', '|西病院|南病院|東病院', '|南病院|当院|西病院', '|当院|東病院|東病院', '|東病院|西病院|西病院', '休診日|西病院|南病院|東病院', '|南病院|当院|西病院', '|当院|東病院|東病院', '|東病院|西病院|西病院', '|西病院|南病院|東病院', '|南病院|当院|西病院', '|当院|東病院|東病院', '休診日|東病院|西病院|西病院', '|西病院|南病院|東病院', '|南病院|当院|西病院', '|当院|東病院|東病院', '|東病院|西病院|西病院', '|西病院|南病院|東病院', '|南病院|当院|西病院', '休診日|当院|東病院|東病院', '|東病院|西病院|西病院', '|西病院|南病院|東病院', '|南病院|当院|西病院', '|当院|東病院|東病院', '|東病院|西病院|西病院', '|西病院|南病院|東病院', '休診日|南病院|当院|西病院', '|当院|東病院|東病院', '休診日|東病院|西病院|西病院', '休診日|西病院|南病院|東病院', '休診日|南病院|当院|西病院', '2026/12/01 09:00:00', 'setup', 'SETUP');
INSERT INTO M09_Name (namedivision, namecode, namename, line, yobi1, yobi2, yobi3, yobi4, yobi5, yobi6, yobi7, yobi8, yobi9, yobi10, yobi11, yobi12, yobi13, yobi14, yobi15, yobi16, yobi17, yobi18, yobi19, yobi20, yobi21, yobi22, yobi23, yobi24, yobi25, yobi26, yobi27, yobi28, yobi29, yobi30, yobi31, adddate, addid, addterminal) VALUES ('K07', '202701', '2027年1月', 70370, '休診日|東病院|西病院|西病院', '休診日|西病院|南病院|東病院', '休診日|南病院|当院|西病院', '|当院|東病院|東病院', '|東病院|西病院|西病院', '|西病院|南病院|東病院', '|南病院|当院|西病院', '|当院|東病院|東病院', '|東病院|西病院|西病院', '休診日|西病院|南病院|東病院', '休診日|南病院|当院|西病院', '|当院|東病院|東病院', '|東病院|西病院|西病院', '|西病院|南病院|東病院', '|南病院|当院|西病院', '|当院|東病院|東病院', '休診日|東病院|西病院|西病院', '|西病院|南病院|東病院', '|南病院|当院|西病院', '|当院|東病院|東病院', '|東病院|西病院|西病院', '|西病院|南病院|東病院', '|南病院|当院|西病院', '休診日|当院|東病院|東病院', '|東病院|西病院|西病院', '|西病院|南病院|東病院', '|南病院|当院|西病院', '|当院|東病院|東病院', '|東病院|西病院|西病院', '|西病院|南病院|東病院', '休診日|南病院|当院|西病院', '2026/12/01 09:00:00', 'setup', 'SETUP');
-- K08 ヘルプ (DevHelp lists them in line order): namename = title, shortname1 = category, comment = text.
INSERT INTO M09_Name (namedivision, namecode, namename, shortname1, line, comment, adddate, addid, addterminal) VALUES ('K08', '01', '画面の開き方', '基本', 80010, '上部ツールバーの「１日表示」「３日表示」「１か月表示」で当直表を開きます。', '2026/12/01 09:00:00', 'setup', 'SETUP');
INSERT INTO M09_Name (namedivision, namecode, namename, shortname1, line, comment, adddate, addid, addterminal) VALUES ('K08', '02', '当直者の設定', '入力', 80020, '１日表示の担当欄をクリックし、「日当直者設定」を選んで利用者IDとパスワードを入力します。', '2026/12/01 09:00:00', 'setup', 'SETUP');
INSERT INTO M09_Name (namedivision, namecode, namename, shortname1, line, comment, adddate, addid, addterminal) VALUES ('K08', '03', '日誌の記入', '日誌', 80030, '「日当直日誌」を開き、担当者の行を右クリックして「日誌入力」を選びます。', '2026/12/01 09:00:00', 'setup', 'SETUP');

-- ------------------------------------------------------------ M10_Depart
INSERT INTO M10_Depart (departcode, departname, line, yobi1) VALUES ('01', '内科', 10, '1');
INSERT INTO M10_Depart (departcode, departname, line, yobi1) VALUES ('02', '外科', 20, '1');
INSERT INTO M10_Depart (departcode, departname, line, yobi1) VALUES ('03', '小児科', 30, '1');

-- ------------------------------------------------------------ M01_PersonWork
-- December 2026, every day: linkdivision '1' 日勤帯 and '2' 当直帯 (6010 日直 and 6170 手術室待機 have the day band only,
-- 60090 小児科待機 the night band only).
-- workdayN = 'code|name|tel|code|name|tel' (the program always writes both slots); 内科 night and 小児科待機 have two people.
INSERT INTO M01_PersonWork (delflg, shiftcode, shiftname, startdate, linkdivision, namedivision, enddate, number, comment, workday1, workday2, workday3, workday4, workday5, workday6, workday7, workday8, workday9, workday10, workday11, workday12, workday13, workday14, workday15, workday16, workday17, workday18, workday19, workday20, workday21, workday22, workday23, workday24, workday25, workday26, workday27, workday28, workday29, workday30, workday31, adddate, addid, addterminal) VALUES ('0', '6010', '', '2026/12', '1', '', '', 0, '', '40001|森田　花子|7401|||', '40002|林　桜子|7402|||', '40001|森田　花子|7401|||', '40002|林　桜子|7402|||', '40001|森田　花子|7401|||', '40002|林　桜子|7402|||', '40001|森田　花子|7401|||', '40002|林　桜子|7402|||', '40001|森田　花子|7401|||', '40002|林　桜子|7402|||', '40001|森田　花子|7401|||', '40002|林　桜子|7402|||', '40001|森田　花子|7401|||', '40002|林　桜子|7402|||', '40001|森田　花子|7401|||', '40002|林　桜子|7402|||', '40001|森田　花子|7401|||', '40002|林　桜子|7402|||', '40001|森田　花子|7401|||', '40002|林　桜子|7402|||', '40001|森田　花子|7401|||', '40002|林　桜子|7402|||', '40001|森田　花子|7401|||', '40002|林　桜子|7402|||', '40001|森田　花子|7401|||', '40002|林　桜子|7402|||', '40001|森田　花子|7401|||', '40002|林　桜子|7402|||', '40001|森田　花子|7401|||', '40002|林　桜子|7402|||', '40001|森田　花子|7401|||', '2026/12/01 09:00:00', 'setup', 'SETUP');
INSERT INTO M01_PersonWork (delflg, shiftcode, shiftname, startdate, linkdivision, namedivision, enddate, number, comment, workday1, workday2, workday3, workday4, workday5, workday6, workday7, workday8, workday9, workday10, workday11, workday12, workday13, workday14, workday15, workday16, workday17, workday18, workday19, workday20, workday21, workday22, workday23, workday24, workday25, workday26, workday27, workday28, workday29, workday30, workday31, adddate, addid, addterminal) VALUES ('0', '6030', '', '2026/12', '1', '', '', 0, '', '10001|春山　一郎|7101|||', '10002|夏川　二郎|7102|||', '10003|秋野　三郎|7103|||', '10001|春山　一郎|7101|||', '10002|夏川　二郎|7102|||', '10003|秋野　三郎|7103|||', '10001|春山　一郎|7101|||', '10002|夏川　二郎|7102|||', '10003|秋野　三郎|7103|||', '10001|春山　一郎|7101|||', '10002|夏川　二郎|7102|||', '10003|秋野　三郎|7103|||', '10001|春山　一郎|7101|||', '10002|夏川　二郎|7102|||', '10003|秋野　三郎|7103|||', '10001|春山　一郎|7101|||', '10002|夏川　二郎|7102|||', '10003|秋野　三郎|7103|||', '10001|春山　一郎|7101|||', '10002|夏川　二郎|7102|||', '10003|秋野　三郎|7103|||', '10001|春山　一郎|7101|||', '10002|夏川　二郎|7102|||', '10003|秋野　三郎|7103|||', '10001|春山　一郎|7101|||', '10002|夏川　二郎|7102|||', '10003|秋野　三郎|7103|||', '10001|春山　一郎|7101|||', '10002|夏川　二郎|7102|||', '10003|秋野　三郎|7103|||', '10001|春山　一郎|7101|||', '2026/12/01 09:00:00', 'setup', 'SETUP');
INSERT INTO M01_PersonWork (delflg, shiftcode, shiftname, startdate, linkdivision, namedivision, enddate, number, comment, workday1, workday2, workday3, workday4, workday5, workday6, workday7, workday8, workday9, workday10, workday11, workday12, workday13, workday14, workday15, workday16, workday17, workday18, workday19, workday20, workday21, workday22, workday23, workday24, workday25, workday26, workday27, workday28, workday29, workday30, workday31, adddate, addid, addterminal) VALUES ('0', '6030', '', '2026/12', '2', '', '', 0, '', '10002|夏川　二郎|7102|10003|秋野　三郎|7103', '10003|秋野　三郎|7103|10001|春山　一郎|7101', '10001|春山　一郎|7101|10002|夏川　二郎|7102', '10002|夏川　二郎|7102|10003|秋野　三郎|7103', '10003|秋野　三郎|7103|10001|春山　一郎|7101', '10001|春山　一郎|7101|10002|夏川　二郎|7102', '10002|夏川　二郎|7102|10003|秋野　三郎|7103', '10003|秋野　三郎|7103|10001|春山　一郎|7101', '10001|春山　一郎|7101|10002|夏川　二郎|7102', '10002|夏川　二郎|7102|10003|秋野　三郎|7103', '10003|秋野　三郎|7103|10001|春山　一郎|7101', '10001|春山　一郎|7101|10002|夏川　二郎|7102', '10002|夏川　二郎|7102|10003|秋野　三郎|7103', '10003|秋野　三郎|7103|10001|春山　一郎|7101', '10001|春山　一郎|7101|10002|夏川　二郎|7102', '10002|夏川　二郎|7102|10003|秋野　三郎|7103', '10003|秋野　三郎|7103|10001|春山　一郎|7101', '10001|春山　一郎|7101|10002|夏川　二郎|7102', '10002|夏川　二郎|7102|10003|秋野　三郎|7103', '10003|秋野　三郎|7103|10001|春山　一郎|7101', '10001|春山　一郎|7101|10002|夏川　二郎|7102', '10002|夏川　二郎|7102|10003|秋野　三郎|7103', '10003|秋野　三郎|7103|10001|春山　一郎|7101', '10001|春山　一郎|7101|10002|夏川　二郎|7102', '10002|夏川　二郎|7102|10003|秋野　三郎|7103', '10003|秋野　三郎|7103|10001|春山　一郎|7101', '10001|春山　一郎|7101|10002|夏川　二郎|7102', '10002|夏川　二郎|7102|10003|秋野　三郎|7103', '10003|秋野　三郎|7103|10001|春山　一郎|7101', '10001|春山　一郎|7101|10002|夏川　二郎|7102', '10002|夏川　二郎|7102|10003|秋野　三郎|7103', '2026/12/01 09:00:00', 'setup', 'SETUP');
INSERT INTO M01_PersonWork (delflg, shiftcode, shiftname, startdate, linkdivision, namedivision, enddate, number, comment, workday1, workday2, workday3, workday4, workday5, workday6, workday7, workday8, workday9, workday10, workday11, workday12, workday13, workday14, workday15, workday16, workday17, workday18, workday19, workday20, workday21, workday22, workday23, workday24, workday25, workday26, workday27, workday28, workday29, workday30, workday31, adddate, addid, addterminal) VALUES ('0', '6040', '', '2026/12', '1', '', '', 0, '', '20001|冬木　四郎|7201|||', '20002|朝日　五郎|7202|||', '20003|夕月　六郎|7203|||', '20001|冬木　四郎|7201|||', '20002|朝日　五郎|7202|||', '20003|夕月　六郎|7203|||', '20001|冬木　四郎|7201|||', '20002|朝日　五郎|7202|||', '20003|夕月　六郎|7203|||', '20001|冬木　四郎|7201|||', '20002|朝日　五郎|7202|||', '20003|夕月　六郎|7203|||', '20001|冬木　四郎|7201|||', '20002|朝日　五郎|7202|||', '20003|夕月　六郎|7203|||', '20001|冬木　四郎|7201|||', '20002|朝日　五郎|7202|||', '20003|夕月　六郎|7203|||', '20001|冬木　四郎|7201|||', '20002|朝日　五郎|7202|||', '20003|夕月　六郎|7203|||', '20001|冬木　四郎|7201|||', '20002|朝日　五郎|7202|||', '20003|夕月　六郎|7203|||', '20001|冬木　四郎|7201|||', '20002|朝日　五郎|7202|||', '20003|夕月　六郎|7203|||', '20001|冬木　四郎|7201|||', '20002|朝日　五郎|7202|||', '20003|夕月　六郎|7203|||', '20001|冬木　四郎|7201|||', '2026/12/01 09:00:00', 'setup', 'SETUP');
INSERT INTO M01_PersonWork (delflg, shiftcode, shiftname, startdate, linkdivision, namedivision, enddate, number, comment, workday1, workday2, workday3, workday4, workday5, workday6, workday7, workday8, workday9, workday10, workday11, workday12, workday13, workday14, workday15, workday16, workday17, workday18, workday19, workday20, workday21, workday22, workday23, workday24, workday25, workday26, workday27, workday28, workday29, workday30, workday31, adddate, addid, addterminal) VALUES ('0', '6040', '', '2026/12', '2', '', '', 0, '', '20002|朝日　五郎|7202|||', '20003|夕月　六郎|7203|||', '20001|冬木　四郎|7201|||', '20002|朝日　五郎|7202|||', '20003|夕月　六郎|7203|||', '20001|冬木　四郎|7201|||', '20002|朝日　五郎|7202|||', '20003|夕月　六郎|7203|||', '20001|冬木　四郎|7201|||', '20002|朝日　五郎|7202|||', '20003|夕月　六郎|7203|||', '20001|冬木　四郎|7201|||', '20002|朝日　五郎|7202|||', '20003|夕月　六郎|7203|||', '20001|冬木　四郎|7201|||', '20002|朝日　五郎|7202|||', '20003|夕月　六郎|7203|||', '20001|冬木　四郎|7201|||', '20002|朝日　五郎|7202|||', '20003|夕月　六郎|7203|||', '20001|冬木　四郎|7201|||', '20002|朝日　五郎|7202|||', '20003|夕月　六郎|7203|||', '20001|冬木　四郎|7201|||', '20002|朝日　五郎|7202|||', '20003|夕月　六郎|7203|||', '20001|冬木　四郎|7201|||', '20002|朝日　五郎|7202|||', '20003|夕月　六郎|7203|||', '20001|冬木　四郎|7201|||', '20002|朝日　五郎|7202|||', '2026/12/01 09:00:00', 'setup', 'SETUP');
INSERT INTO M01_PersonWork (delflg, shiftcode, shiftname, startdate, linkdivision, namedivision, enddate, number, comment, workday1, workday2, workday3, workday4, workday5, workday6, workday7, workday8, workday9, workday10, workday11, workday12, workday13, workday14, workday15, workday16, workday17, workday18, workday19, workday20, workday21, workday22, workday23, workday24, workday25, workday26, workday27, workday28, workday29, workday30, workday31, adddate, addid, addterminal) VALUES ('0', '6060', '', '2026/12', '1', '', '', 0, '', '30001|星野　光|7301|||', '30002|月岡　静香|7302|||', '30001|星野　光|7301|||', '30002|月岡　静香|7302|||', '30001|星野　光|7301|||', '30002|月岡　静香|7302|||', '30001|星野　光|7301|||', '30002|月岡　静香|7302|||', '30001|星野　光|7301|||', '30002|月岡　静香|7302|||', '30001|星野　光|7301|||', '30002|月岡　静香|7302|||', '30001|星野　光|7301|||', '30002|月岡　静香|7302|||', '30001|星野　光|7301|||', '30002|月岡　静香|7302|||', '30001|星野　光|7301|||', '30002|月岡　静香|7302|||', '30001|星野　光|7301|||', '30002|月岡　静香|7302|||', '30001|星野　光|7301|||', '30002|月岡　静香|7302|||', '30001|星野　光|7301|||', '30002|月岡　静香|7302|||', '30001|星野　光|7301|||', '30002|月岡　静香|7302|||', '30001|星野　光|7301|||', '30002|月岡　静香|7302|||', '30001|星野　光|7301|||', '30002|月岡　静香|7302|||', '30001|星野　光|7301|||', '2026/12/01 09:00:00', 'setup', 'SETUP');
INSERT INTO M01_PersonWork (delflg, shiftcode, shiftname, startdate, linkdivision, namedivision, enddate, number, comment, workday1, workday2, workday3, workday4, workday5, workday6, workday7, workday8, workday9, workday10, workday11, workday12, workday13, workday14, workday15, workday16, workday17, workday18, workday19, workday20, workday21, workday22, workday23, workday24, workday25, workday26, workday27, workday28, workday29, workday30, workday31, adddate, addid, addterminal) VALUES ('0', '6060', '', '2026/12', '2', '', '', 0, '', '30002|月岡　静香|7302|||', '30001|星野　光|7301|||', '30002|月岡　静香|7302|||', '30001|星野　光|7301|||', '30002|月岡　静香|7302|||', '30001|星野　光|7301|||', '30002|月岡　静香|7302|||', '30001|星野　光|7301|||', '30002|月岡　静香|7302|||', '30001|星野　光|7301|||', '30002|月岡　静香|7302|||', '30001|星野　光|7301|||', '30002|月岡　静香|7302|||', '30001|星野　光|7301|||', '30002|月岡　静香|7302|||', '30001|星野　光|7301|||', '30002|月岡　静香|7302|||', '30001|星野　光|7301|||', '30002|月岡　静香|7302|||', '30001|星野　光|7301|||', '30002|月岡　静香|7302|||', '30001|星野　光|7301|||', '30002|月岡　静香|7302|||', '30001|星野　光|7301|||', '30002|月岡　静香|7302|||', '30001|星野　光|7301|||', '30002|月岡　静香|7302|||', '30001|星野　光|7301|||', '30002|月岡　静香|7302|||', '30001|星野　光|7301|||', '30002|月岡　静香|7302|||', '2026/12/01 09:00:00', 'setup', 'SETUP');
INSERT INTO M01_PersonWork (delflg, shiftcode, shiftname, startdate, linkdivision, namedivision, enddate, number, comment, workday1, workday2, workday3, workday4, workday5, workday6, workday7, workday8, workday9, workday10, workday11, workday12, workday13, workday14, workday15, workday16, workday17, workday18, workday19, workday20, workday21, workday22, workday23, workday24, workday25, workday26, workday27, workday28, workday29, workday30, workday31, adddate, addid, addterminal) VALUES ('0', '6020', '', '2026/12', '1', '', '', 0, '', '60201|青木　誠|7601|||', '60202|石田　歩|7602|||', '60201|青木　誠|7601|||', '60202|石田　歩|7602|||', '60201|青木　誠|7601|||', '60202|石田　歩|7602|||', '60201|青木　誠|7601|||', '60202|石田　歩|7602|||', '60201|青木　誠|7601|||', '60202|石田　歩|7602|||', '60201|青木　誠|7601|||', '60202|石田　歩|7602|||', '60201|青木　誠|7601|||', '60202|石田　歩|7602|||', '60201|青木　誠|7601|||', '60202|石田　歩|7602|||', '60201|青木　誠|7601|||', '60202|石田　歩|7602|||', '60201|青木　誠|7601|||', '60202|石田　歩|7602|||', '60201|青木　誠|7601|||', '60202|石田　歩|7602|||', '60201|青木　誠|7601|||', '60202|石田　歩|7602|||', '60201|青木　誠|7601|||', '60202|石田　歩|7602|||', '60201|青木　誠|7601|||', '60202|石田　歩|7602|||', '60201|青木　誠|7601|||', '60202|石田　歩|7602|||', '60201|青木　誠|7601|||', '2026/12/01 09:00:00', 'setup', 'SETUP');
INSERT INTO M01_PersonWork (delflg, shiftcode, shiftname, startdate, linkdivision, namedivision, enddate, number, comment, workday1, workday2, workday3, workday4, workday5, workday6, workday7, workday8, workday9, workday10, workday11, workday12, workday13, workday14, workday15, workday16, workday17, workday18, workday19, workday20, workday21, workday22, workday23, workday24, workday25, workday26, workday27, workday28, workday29, workday30, workday31, adddate, addid, addterminal) VALUES ('0', '6020', '', '2026/12', '2', '', '', 0, '', '60202|石田　歩|7602|||', '60201|青木　誠|7601|||', '60202|石田　歩|7602|||', '60201|青木　誠|7601|||', '60202|石田　歩|7602|||', '60201|青木　誠|7601|||', '60202|石田　歩|7602|||', '60201|青木　誠|7601|||', '60202|石田　歩|7602|||', '60201|青木　誠|7601|||', '60202|石田　歩|7602|||', '60201|青木　誠|7601|||', '60202|石田　歩|7602|||', '60201|青木　誠|7601|||', '60202|石田　歩|7602|||', '60201|青木　誠|7601|||', '60202|石田　歩|7602|||', '60201|青木　誠|7601|||', '60202|石田　歩|7602|||', '60201|青木　誠|7601|||', '60202|石田　歩|7602|||', '60201|青木　誠|7601|||', '60202|石田　歩|7602|||', '60201|青木　誠|7601|||', '60202|石田　歩|7602|||', '60201|青木　誠|7601|||', '60202|石田　歩|7602|||', '60201|青木　誠|7601|||', '60202|石田　歩|7602|||', '60201|青木　誠|7601|||', '60202|石田　歩|7602|||', '2026/12/01 09:00:00', 'setup', 'SETUP');
INSERT INTO M01_PersonWork (delflg, shiftcode, shiftname, startdate, linkdivision, namedivision, enddate, number, comment, workday1, workday2, workday3, workday4, workday5, workday6, workday7, workday8, workday9, workday10, workday11, workday12, workday13, workday14, workday15, workday16, workday17, workday18, workday19, workday20, workday21, workday22, workday23, workday24, workday25, workday26, workday27, workday28, workday29, workday30, workday31, adddate, addid, addterminal) VALUES ('0', '6050', '', '2026/12', '1', '', '', 0, '', '60501|上野　修|7111|||', '60502|岡本　梓|7112|||', '60501|上野　修|7111|||', '60502|岡本　梓|7112|||', '60501|上野　修|7111|||', '60502|岡本　梓|7112|||', '60501|上野　修|7111|||', '60502|岡本　梓|7112|||', '60501|上野　修|7111|||', '60502|岡本　梓|7112|||', '60501|上野　修|7111|||', '60502|岡本　梓|7112|||', '60501|上野　修|7111|||', '60502|岡本　梓|7112|||', '60501|上野　修|7111|||', '60502|岡本　梓|7112|||', '60501|上野　修|7111|||', '60502|岡本　梓|7112|||', '60501|上野　修|7111|||', '60502|岡本　梓|7112|||', '60501|上野　修|7111|||', '60502|岡本　梓|7112|||', '60501|上野　修|7111|||', '60502|岡本　梓|7112|||', '60501|上野　修|7111|||', '60502|岡本　梓|7112|||', '60501|上野　修|7111|||', '60502|岡本　梓|7112|||', '60501|上野　修|7111|||', '60502|岡本　梓|7112|||', '60501|上野　修|7111|||', '2026/12/01 09:00:00', 'setup', 'SETUP');
INSERT INTO M01_PersonWork (delflg, shiftcode, shiftname, startdate, linkdivision, namedivision, enddate, number, comment, workday1, workday2, workday3, workday4, workday5, workday6, workday7, workday8, workday9, workday10, workday11, workday12, workday13, workday14, workday15, workday16, workday17, workday18, workday19, workday20, workday21, workday22, workday23, workday24, workday25, workday26, workday27, workday28, workday29, workday30, workday31, adddate, addid, addterminal) VALUES ('0', '6050', '', '2026/12', '2', '', '', 0, '', '60502|岡本　梓|7112|||', '60501|上野　修|7111|||', '60502|岡本　梓|7112|||', '60501|上野　修|7111|||', '60502|岡本　梓|7112|||', '60501|上野　修|7111|||', '60502|岡本　梓|7112|||', '60501|上野　修|7111|||', '60502|岡本　梓|7112|||', '60501|上野　修|7111|||', '60502|岡本　梓|7112|||', '60501|上野　修|7111|||', '60502|岡本　梓|7112|||', '60501|上野　修|7111|||', '60502|岡本　梓|7112|||', '60501|上野　修|7111|||', '60502|岡本　梓|7112|||', '60501|上野　修|7111|||', '60502|岡本　梓|7112|||', '60501|上野　修|7111|||', '60502|岡本　梓|7112|||', '60501|上野　修|7111|||', '60502|岡本　梓|7112|||', '60501|上野　修|7111|||', '60502|岡本　梓|7112|||', '60501|上野　修|7111|||', '60502|岡本　梓|7112|||', '60501|上野　修|7111|||', '60502|岡本　梓|7112|||', '60501|上野　修|7111|||', '60502|岡本　梓|7112|||', '2026/12/01 09:00:00', 'setup', 'SETUP');
INSERT INTO M01_PersonWork (delflg, shiftcode, shiftname, startdate, linkdivision, namedivision, enddate, number, comment, workday1, workday2, workday3, workday4, workday5, workday6, workday7, workday8, workday9, workday10, workday11, workday12, workday13, workday14, workday15, workday16, workday17, workday18, workday19, workday20, workday21, workday22, workday23, workday24, workday25, workday26, workday27, workday28, workday29, workday30, workday31, adddate, addid, addterminal) VALUES ('0', '6070', '', '2026/12', '1', '', '', 0, '', '60701|北村　剛|7211|||', '60702|小島　茜|7212|||', '60701|北村　剛|7211|||', '60702|小島　茜|7212|||', '60701|北村　剛|7211|||', '60702|小島　茜|7212|||', '60701|北村　剛|7211|||', '60702|小島　茜|7212|||', '60701|北村　剛|7211|||', '60702|小島　茜|7212|||', '60701|北村　剛|7211|||', '60702|小島　茜|7212|||', '60701|北村　剛|7211|||', '60702|小島　茜|7212|||', '60701|北村　剛|7211|||', '60702|小島　茜|7212|||', '60701|北村　剛|7211|||', '60702|小島　茜|7212|||', '60701|北村　剛|7211|||', '60702|小島　茜|7212|||', '60701|北村　剛|7211|||', '60702|小島　茜|7212|||', '60701|北村　剛|7211|||', '60702|小島　茜|7212|||', '60701|北村　剛|7211|||', '60702|小島　茜|7212|||', '60701|北村　剛|7211|||', '60702|小島　茜|7212|||', '60701|北村　剛|7211|||', '60702|小島　茜|7212|||', '60701|北村　剛|7211|||', '2026/12/01 09:00:00', 'setup', 'SETUP');
INSERT INTO M01_PersonWork (delflg, shiftcode, shiftname, startdate, linkdivision, namedivision, enddate, number, comment, workday1, workday2, workday3, workday4, workday5, workday6, workday7, workday8, workday9, workday10, workday11, workday12, workday13, workday14, workday15, workday16, workday17, workday18, workday19, workday20, workday21, workday22, workday23, workday24, workday25, workday26, workday27, workday28, workday29, workday30, workday31, adddate, addid, addterminal) VALUES ('0', '6070', '', '2026/12', '2', '', '', 0, '', '60702|小島　茜|7212|||', '60701|北村　剛|7211|||', '60702|小島　茜|7212|||', '60701|北村　剛|7211|||', '60702|小島　茜|7212|||', '60701|北村　剛|7211|||', '60702|小島　茜|7212|||', '60701|北村　剛|7211|||', '60702|小島　茜|7212|||', '60701|北村　剛|7211|||', '60702|小島　茜|7212|||', '60701|北村　剛|7211|||', '60702|小島　茜|7212|||', '60701|北村　剛|7211|||', '60702|小島　茜|7212|||', '60701|北村　剛|7211|||', '60702|小島　茜|7212|||', '60701|北村　剛|7211|||', '60702|小島　茜|7212|||', '60701|北村　剛|7211|||', '60702|小島　茜|7212|||', '60701|北村　剛|7211|||', '60702|小島　茜|7212|||', '60701|北村　剛|7211|||', '60702|小島　茜|7212|||', '60701|北村　剛|7211|||', '60702|小島　茜|7212|||', '60701|北村　剛|7211|||', '60702|小島　茜|7212|||', '60701|北村　剛|7211|||', '60702|小島　茜|7212|||', '2026/12/01 09:00:00', 'setup', 'SETUP');
INSERT INTO M01_PersonWork (delflg, shiftcode, shiftname, startdate, linkdivision, namedivision, enddate, number, comment, workday1, workday2, workday3, workday4, workday5, workday6, workday7, workday8, workday9, workday10, workday11, workday12, workday13, workday14, workday15, workday16, workday17, workday18, workday19, workday20, workday21, workday22, workday23, workday24, workday25, workday26, workday27, workday28, workday29, workday30, workday31, adddate, addid, addterminal) VALUES ('0', '6080', '', '2026/12', '1', '', '', 0, '', '60801|桜井　翔|7801|||', '60802|清水　葵|7802|||', '60801|桜井　翔|7801|||', '60802|清水　葵|7802|||', '60801|桜井　翔|7801|||', '60802|清水　葵|7802|||', '60801|桜井　翔|7801|||', '60802|清水　葵|7802|||', '60801|桜井　翔|7801|||', '60802|清水　葵|7802|||', '60801|桜井　翔|7801|||', '60802|清水　葵|7802|||', '60801|桜井　翔|7801|||', '60802|清水　葵|7802|||', '60801|桜井　翔|7801|||', '60802|清水　葵|7802|||', '60801|桜井　翔|7801|||', '60802|清水　葵|7802|||', '60801|桜井　翔|7801|||', '60802|清水　葵|7802|||', '60801|桜井　翔|7801|||', '60802|清水　葵|7802|||', '60801|桜井　翔|7801|||', '60802|清水　葵|7802|||', '60801|桜井　翔|7801|||', '60802|清水　葵|7802|||', '60801|桜井　翔|7801|||', '60802|清水　葵|7802|||', '60801|桜井　翔|7801|||', '60802|清水　葵|7802|||', '60801|桜井　翔|7801|||', '2026/12/01 09:00:00', 'setup', 'SETUP');
INSERT INTO M01_PersonWork (delflg, shiftcode, shiftname, startdate, linkdivision, namedivision, enddate, number, comment, workday1, workday2, workday3, workday4, workday5, workday6, workday7, workday8, workday9, workday10, workday11, workday12, workday13, workday14, workday15, workday16, workday17, workday18, workday19, workday20, workday21, workday22, workday23, workday24, workday25, workday26, workday27, workday28, workday29, workday30, workday31, adddate, addid, addterminal) VALUES ('0', '6080', '', '2026/12', '2', '', '', 0, '', '60802|清水　葵|7802|||', '60801|桜井　翔|7801|||', '60802|清水　葵|7802|||', '60801|桜井　翔|7801|||', '60802|清水　葵|7802|||', '60801|桜井　翔|7801|||', '60802|清水　葵|7802|||', '60801|桜井　翔|7801|||', '60802|清水　葵|7802|||', '60801|桜井　翔|7801|||', '60802|清水　葵|7802|||', '60801|桜井　翔|7801|||', '60802|清水　葵|7802|||', '60801|桜井　翔|7801|||', '60802|清水　葵|7802|||', '60801|桜井　翔|7801|||', '60802|清水　葵|7802|||', '60801|桜井　翔|7801|||', '60802|清水　葵|7802|||', '60801|桜井　翔|7801|||', '60802|清水　葵|7802|||', '60801|桜井　翔|7801|||', '60802|清水　葵|7802|||', '60801|桜井　翔|7801|||', '60802|清水　葵|7802|||', '60801|桜井　翔|7801|||', '60802|清水　葵|7802|||', '60801|桜井　翔|7801|||', '60802|清水　葵|7802|||', '60801|桜井　翔|7801|||', '60802|清水　葵|7802|||', '2026/12/01 09:00:00', 'setup', 'SETUP');
INSERT INTO M01_PersonWork (delflg, shiftcode, shiftname, startdate, linkdivision, namedivision, enddate, number, comment, workday1, workday2, workday3, workday4, workday5, workday6, workday7, workday8, workday9, workday10, workday11, workday12, workday13, workday14, workday15, workday16, workday17, workday18, workday19, workday20, workday21, workday22, workday23, workday24, workday25, workday26, workday27, workday28, workday29, workday30, workday31, adddate, addid, addterminal) VALUES ('0', '6170', '', '2026/12', '1', '', '', 0, '', '61701|中野　瞳|7701|||', '61702|西田　楓|7702|||', '61701|中野　瞳|7701|||', '61702|西田　楓|7702|||', '61701|中野　瞳|7701|||', '61702|西田　楓|7702|||', '61701|中野　瞳|7701|||', '61702|西田　楓|7702|||', '61701|中野　瞳|7701|||', '61702|西田　楓|7702|||', '61701|中野　瞳|7701|||', '61702|西田　楓|7702|||', '61701|中野　瞳|7701|||', '61702|西田　楓|7702|||', '61701|中野　瞳|7701|||', '61702|西田　楓|7702|||', '61701|中野　瞳|7701|||', '61702|西田　楓|7702|||', '61701|中野　瞳|7701|||', '61702|西田　楓|7702|||', '61701|中野　瞳|7701|||', '61702|西田　楓|7702|||', '61701|中野　瞳|7701|||', '61702|西田　楓|7702|||', '61701|中野　瞳|7701|||', '61702|西田　楓|7702|||', '61701|中野　瞳|7701|||', '61702|西田　楓|7702|||', '61701|中野　瞳|7701|||', '61702|西田　楓|7702|||', '61701|中野　瞳|7701|||', '2026/12/01 09:00:00', 'setup', 'SETUP');
INSERT INTO M01_PersonWork (delflg, shiftcode, shiftname, startdate, linkdivision, namedivision, enddate, number, comment, workday1, workday2, workday3, workday4, workday5, workday6, workday7, workday8, workday9, workday10, workday11, workday12, workday13, workday14, workday15, workday16, workday17, workday18, workday19, workday20, workday21, workday22, workday23, workday24, workday25, workday26, workday27, workday28, workday29, workday30, workday31, adddate, addid, addterminal) VALUES ('0', '60090', '', '2026/12', '2', '', '', 0, '', '60091|高田　光一|7311|60092|田村　真央|7312', '60092|田村　真央|7312|60091|高田　光一|7311', '60091|高田　光一|7311|60092|田村　真央|7312', '60092|田村　真央|7312|60091|高田　光一|7311', '60091|高田　光一|7311|60092|田村　真央|7312', '60092|田村　真央|7312|60091|高田　光一|7311', '60091|高田　光一|7311|60092|田村　真央|7312', '60092|田村　真央|7312|60091|高田　光一|7311', '60091|高田　光一|7311|60092|田村　真央|7312', '60092|田村　真央|7312|60091|高田　光一|7311', '60091|高田　光一|7311|60092|田村　真央|7312', '60092|田村　真央|7312|60091|高田　光一|7311', '60091|高田　光一|7311|60092|田村　真央|7312', '60092|田村　真央|7312|60091|高田　光一|7311', '60091|高田　光一|7311|60092|田村　真央|7312', '60092|田村　真央|7312|60091|高田　光一|7311', '60091|高田　光一|7311|60092|田村　真央|7312', '60092|田村　真央|7312|60091|高田　光一|7311', '60091|高田　光一|7311|60092|田村　真央|7312', '60092|田村　真央|7312|60091|高田　光一|7311', '60091|高田　光一|7311|60092|田村　真央|7312', '60092|田村　真央|7312|60091|高田　光一|7311', '60091|高田　光一|7311|60092|田村　真央|7312', '60092|田村　真央|7312|60091|高田　光一|7311', '60091|高田　光一|7311|60092|田村　真央|7312', '60092|田村　真央|7312|60091|高田　光一|7311', '60091|高田　光一|7311|60092|田村　真央|7312', '60092|田村　真央|7312|60091|高田　光一|7311', '60091|高田　光一|7311|60092|田村　真央|7312', '60092|田村　真央|7312|60091|高田　光一|7311', '60091|高田　光一|7311|60092|田村　真央|7312', '2026/12/01 09:00:00', 'setup', 'SETUP');

-- ------------------------------------------------------------ M02_PersonWorkReport
-- Journal entries of 2026/12/14-15 (one replaced entry kept as delflg '9'), a director (K61 9001) entry and the
-- director's comment (linkdivision '9', number 0).
INSERT INTO M02_PersonWorkReport (delflg, shiftcode, shiftname, startdate, linkdivision, namedivision, enddate, usercode, username, usertel, number, comment, dayreport, yobi1, yobi2, adddate, addid, addterminal) VALUES ('9', '6030', '内科当直', '2026/12/14', '2', '当直', '', '10003', '秋野　三郎', '7103', 1, '', '救急外来 3名。', '秋野　三郎', '17:40|18:00|2026/12/14', '2026/12/14 18:00:00', 'setup', 'SETUP');
INSERT INTO M02_PersonWorkReport (delflg, shiftcode, shiftname, startdate, linkdivision, namedivision, enddate, usercode, username, usertel, number, comment, dayreport, yobi1, yobi2, adddate, addid, addterminal) VALUES ('0', '6030', '内科当直', '2026/12/14', '2', '当直', '', '10003', '秋野　三郎', '7103', 1, '', '救急外来患者数：3名' || char(13, 10) || 'うち入院：1名' || char(13, 10) || '状況：平穏', '秋野　三郎', '17:40|18:20|2026/12/14', '2026/12/14 18:20:00', 'setup', 'SETUP');
INSERT INTO M02_PersonWorkReport (delflg, shiftcode, shiftname, startdate, linkdivision, namedivision, enddate, usercode, username, usertel, number, comment, dayreport, yobi1, yobi2, adddate, addid, addterminal) VALUES ('0', '6030', '内科当直', '2026/12/15', '2', '当直', '', '10001', '春山　一郎', '7101', 1, '', '救急外来患者数：5名' || char(13, 10) || 'うち入院：2名' || char(13, 10) || '状況：多忙', '春山　一郎', '17:45|18:10|2026/12/15', '2026/12/15 18:10:00', 'setup', 'SETUP');
INSERT INTO M02_PersonWorkReport (delflg, shiftcode, shiftname, startdate, linkdivision, namedivision, enddate, usercode, username, usertel, number, comment, dayreport, yobi1, yobi2, adddate, addid, addterminal) VALUES ('0', '6030', '内科当直', '2026/12/15', '2', '当直', '', '10002', '夏川　二郎', '7102', 2, '', '申し送り：病棟の点滴確認済み。', '夏川　二郎', '18:30|18:40|2026/12/15', '2026/12/15 18:40:00', 'setup', 'SETUP');
INSERT INTO M02_PersonWorkReport (delflg, shiftcode, shiftname, startdate, linkdivision, namedivision, enddate, usercode, username, usertel, number, comment, dayreport, yobi1, yobi2, adddate, addid, addterminal) VALUES ('0', '6040', '外科当直', '2026/12/15', '1', '日直', '', '20003', '夕月　六郎', '7203', 1, '', '外来処置 2件。特記事項なし。', '夕月　六郎', '12:00|12:10|2026/12/15', '2026/12/15 12:10:00', 'setup', 'SETUP');
INSERT INTO M02_PersonWorkReport (delflg, shiftcode, shiftname, startdate, linkdivision, namedivision, enddate, usercode, username, usertel, number, comment, dayreport, yobi1, yobi2, adddate, addid, addterminal) VALUES ('0', '9001', '病院長', '2026/12/15', '1', '院長日誌', '', '90001', '大森　一郎', '1000', 1, '', '各部署の当直体制を確認した。', '大森　一郎', '09:00|09:05|2026/12/15', '2026/12/15 09:05:00', 'setup', 'SETUP');
INSERT INTO M02_PersonWorkReport (delflg, shiftcode, shiftname, startdate, linkdivision, namedivision, enddate, usercode, username, usertel, number, comment, dayreport, yobi1, yobi2, adddate, addid, addterminal) VALUES ('0', '', '院長コメント', '2026/12/01', '9', '', '', '90001', '大森　一郎', '', 0, '', '年末年始の当直表を早めに確定してください。', '', '', '2026/12/01 08:30:00', 'setup', 'SETUP');

-- ------------------------------------------------------------ M20_PwJournal
INSERT INTO M20_PwJournal (JnlRecordKey, JnlDiv, JnlDate, TargetTable, RecordKey1, RecordKey2, RecordKey3, InputUser, InputType, InputTypeSub, InputForm, TargetDate, TargetField, DataNo, Value1, Value2, Value3, Before1, Before2, Before3, AddDate, AddId, AddTerminal) VALUES ('00000001', 'U', '2026/12/05', 'PersonWork', '6030', '2026/12', '1', '1001', 'Plot', '', 'PersonWorkInput1D', '2026/12/10', 'workday10', '1', '10002', '夏川　二郎', '7102', '10001', '春山　一郎', '7101', '2026/12/05 10:01:00', 'setup', 'SETUP');
INSERT INTO M20_PwJournal (JnlRecordKey, JnlDiv, JnlDate, TargetTable, RecordKey1, RecordKey2, RecordKey3, InputUser, InputType, InputTypeSub, InputForm, TargetDate, TargetField, DataNo, Value1, Value2, Value3, Before1, Before2, Before3, AddDate, AddId, AddTerminal) VALUES ('00000002', 'U', '2026/12/05', 'PersonWork', '6030', '2026/12', '1', '1001', 'Plot', '', 'PersonWorkInput1D', '2026/12/11', 'workday11', '1', '10003', '秋野　三郎', '7103', '10002', '夏川　二郎', '7102', '2026/12/05 10:02:00', 'setup', 'SETUP');

-- ------------------------------------------------------------ ChangeLog
INSERT INTO ChangeLog (recordKey, changeDate, shiftCode, chargePost, noonAndNight, jCode, newString, adddate, addid, addterminal) VALUES (1, '2026/12/01 09:00:00', '新規', '内科', '当直', '10003', '1001', '2026/12/01 09:00:00', 'setup', 'SETUP');
INSERT INTO ChangeLog (recordKey, changeDate, shiftCode, chargePost, noonAndNight, jCode, newString, adddate, addid, addterminal) VALUES (2, '2026/12/02 09:00:00', '異動', '外科', '日直', '20003', '1001', '2026/12/01 09:00:00', 'setup', 'SETUP');

-- ------------------------------------------------------------ text columns left out above become ''
UPDATE M90_Config SET
    devicechange = COALESCE(devicechange, ''),
    configname = COALESCE(configname, ''),
    value = COALESCE(value, ''),
    remarks = COALESCE(remarks, ''),
    yobi1 = COALESCE(yobi1, ''),
    yobi2 = COALESCE(yobi2, ''),
    yobi3 = COALESCE(yobi3, ''),
    yobi4 = COALESCE(yobi4, ''),
    yobi5 = COALESCE(yobi5, ''),
    yobi6 = COALESCE(yobi6, ''),
    yobi7 = COALESCE(yobi7, ''),
    yobi8 = COALESCE(yobi8, ''),
    yobi9 = COALESCE(yobi9, ''),
    yobi10 = COALESCE(yobi10, ''),
    yobi11 = COALESCE(yobi11, ''),
    yobi12 = COALESCE(yobi12, ''),
    yobi13 = COALESCE(yobi13, ''),
    yobi14 = COALESCE(yobi14, ''),
    yobi15 = COALESCE(yobi15, ''),
    yobi16 = COALESCE(yobi16, ''),
    yobi17 = COALESCE(yobi17, ''),
    yobi18 = COALESCE(yobi18, ''),
    yobi19 = COALESCE(yobi19, ''),
    yobi20 = COALESCE(yobi20, ''),
    yobi21 = COALESCE(yobi21, ''),
    yobi22 = COALESCE(yobi22, ''),
    yobi23 = COALESCE(yobi23, ''),
    yobi24 = COALESCE(yobi24, ''),
    yobi25 = COALESCE(yobi25, ''),
    yobi26 = COALESCE(yobi26, ''),
    yobi27 = COALESCE(yobi27, ''),
    yobi28 = COALESCE(yobi28, ''),
    yobi29 = COALESCE(yobi29, ''),
    yobi30 = COALESCE(yobi30, ''),
    yobi31 = COALESCE(yobi31, ''),
    yobi32 = COALESCE(yobi32, ''),
    yobi33 = COALESCE(yobi33, ''),
    yobi34 = COALESCE(yobi34, ''),
    yobi35 = COALESCE(yobi35, ''),
    yobi36 = COALESCE(yobi36, ''),
    yobi37 = COALESCE(yobi37, ''),
    yobi38 = COALESCE(yobi38, ''),
    yobi39 = COALESCE(yobi39, ''),
    yobi40 = COALESCE(yobi40, ''),
    yobi41 = COALESCE(yobi41, ''),
    yobi42 = COALESCE(yobi42, ''),
    yobi43 = COALESCE(yobi43, ''),
    yobi44 = COALESCE(yobi44, ''),
    yobi45 = COALESCE(yobi45, ''),
    yobi46 = COALESCE(yobi46, ''),
    yobi47 = COALESCE(yobi47, ''),
    yobi48 = COALESCE(yobi48, ''),
    yobi49 = COALESCE(yobi49, ''),
    yobi50 = COALESCE(yobi50, ''),
    adddate = COALESCE(adddate, ''),
    addid = COALESCE(addid, ''),
    addterminal = COALESCE(addterminal, ''),
    updatedate = COALESCE(updatedate, ''),
    updateid = COALESCE(updateid, ''),
    updateterminal = COALESCE(updateterminal, '');
UPDATE M91_Template SET
    devicechange = COALESCE(devicechange, ''),
    configname = COALESCE(configname, ''),
    value = COALESCE(value, ''),
    remarks = COALESCE(remarks, ''),
    yobi1 = COALESCE(yobi1, ''),
    yobi2 = COALESCE(yobi2, ''),
    yobi3 = COALESCE(yobi3, ''),
    yobi4 = COALESCE(yobi4, ''),
    yobi5 = COALESCE(yobi5, ''),
    yobi6 = COALESCE(yobi6, ''),
    yobi7 = COALESCE(yobi7, ''),
    yobi8 = COALESCE(yobi8, ''),
    yobi9 = COALESCE(yobi9, ''),
    yobi10 = COALESCE(yobi10, ''),
    yobi11 = COALESCE(yobi11, ''),
    yobi12 = COALESCE(yobi12, ''),
    yobi13 = COALESCE(yobi13, ''),
    yobi14 = COALESCE(yobi14, ''),
    yobi15 = COALESCE(yobi15, ''),
    yobi16 = COALESCE(yobi16, ''),
    yobi17 = COALESCE(yobi17, ''),
    yobi18 = COALESCE(yobi18, ''),
    yobi19 = COALESCE(yobi19, ''),
    yobi20 = COALESCE(yobi20, ''),
    yobi21 = COALESCE(yobi21, ''),
    yobi22 = COALESCE(yobi22, ''),
    yobi23 = COALESCE(yobi23, ''),
    yobi24 = COALESCE(yobi24, ''),
    yobi25 = COALESCE(yobi25, ''),
    yobi26 = COALESCE(yobi26, ''),
    yobi27 = COALESCE(yobi27, ''),
    yobi28 = COALESCE(yobi28, ''),
    yobi29 = COALESCE(yobi29, ''),
    yobi30 = COALESCE(yobi30, ''),
    yobi31 = COALESCE(yobi31, ''),
    yobi32 = COALESCE(yobi32, ''),
    yobi33 = COALESCE(yobi33, ''),
    yobi34 = COALESCE(yobi34, ''),
    yobi35 = COALESCE(yobi35, ''),
    yobi36 = COALESCE(yobi36, ''),
    yobi37 = COALESCE(yobi37, ''),
    yobi38 = COALESCE(yobi38, ''),
    yobi39 = COALESCE(yobi39, ''),
    yobi40 = COALESCE(yobi40, ''),
    yobi41 = COALESCE(yobi41, ''),
    yobi42 = COALESCE(yobi42, ''),
    yobi43 = COALESCE(yobi43, ''),
    yobi44 = COALESCE(yobi44, ''),
    yobi45 = COALESCE(yobi45, ''),
    yobi46 = COALESCE(yobi46, ''),
    yobi47 = COALESCE(yobi47, ''),
    yobi48 = COALESCE(yobi48, ''),
    yobi49 = COALESCE(yobi49, ''),
    yobi50 = COALESCE(yobi50, ''),
    adddate = COALESCE(adddate, ''),
    addid = COALESCE(addid, ''),
    addterminal = COALESCE(addterminal, ''),
    updatedate = COALESCE(updatedate, ''),
    updateid = COALESCE(updateid, ''),
    updateterminal = COALESCE(updateterminal, '');
UPDATE M09_Name SET
    namedivision = COALESCE(namedivision, ''),
    namecode = COALESCE(namecode, ''),
    namename = COALESCE(namename, ''),
    shortname1 = COALESCE(shortname1, ''),
    shortname2 = COALESCE(shortname2, ''),
    shortname3 = COALESCE(shortname3, ''),
    linkdivision1 = COALESCE(linkdivision1, ''),
    linkdivision2 = COALESCE(linkdivision2, ''),
    comment = COALESCE(comment, ''),
    startdate = COALESCE(startdate, ''),
    enddate = COALESCE(enddate, ''),
    yobi1 = COALESCE(yobi1, ''),
    yobi2 = COALESCE(yobi2, ''),
    yobi3 = COALESCE(yobi3, ''),
    yobi4 = COALESCE(yobi4, ''),
    yobi5 = COALESCE(yobi5, ''),
    yobi6 = COALESCE(yobi6, ''),
    yobi7 = COALESCE(yobi7, ''),
    yobi8 = COALESCE(yobi8, ''),
    yobi9 = COALESCE(yobi9, ''),
    yobi10 = COALESCE(yobi10, ''),
    yobi11 = COALESCE(yobi11, ''),
    yobi12 = COALESCE(yobi12, ''),
    yobi13 = COALESCE(yobi13, ''),
    yobi14 = COALESCE(yobi14, ''),
    yobi15 = COALESCE(yobi15, ''),
    yobi16 = COALESCE(yobi16, ''),
    yobi17 = COALESCE(yobi17, ''),
    yobi18 = COALESCE(yobi18, ''),
    yobi19 = COALESCE(yobi19, ''),
    yobi20 = COALESCE(yobi20, ''),
    yobi21 = COALESCE(yobi21, ''),
    yobi22 = COALESCE(yobi22, ''),
    yobi23 = COALESCE(yobi23, ''),
    yobi24 = COALESCE(yobi24, ''),
    yobi25 = COALESCE(yobi25, ''),
    yobi26 = COALESCE(yobi26, ''),
    yobi27 = COALESCE(yobi27, ''),
    yobi28 = COALESCE(yobi28, ''),
    yobi29 = COALESCE(yobi29, ''),
    yobi30 = COALESCE(yobi30, ''),
    yobi31 = COALESCE(yobi31, ''),
    yobi32 = COALESCE(yobi32, ''),
    yobi33 = COALESCE(yobi33, ''),
    yobi34 = COALESCE(yobi34, ''),
    yobi35 = COALESCE(yobi35, ''),
    yobi36 = COALESCE(yobi36, ''),
    yobi37 = COALESCE(yobi37, ''),
    yobi38 = COALESCE(yobi38, ''),
    yobi39 = COALESCE(yobi39, ''),
    yobi40 = COALESCE(yobi40, ''),
    yobi41 = COALESCE(yobi41, ''),
    yobi42 = COALESCE(yobi42, ''),
    yobi43 = COALESCE(yobi43, ''),
    yobi44 = COALESCE(yobi44, ''),
    yobi45 = COALESCE(yobi45, ''),
    yobi46 = COALESCE(yobi46, ''),
    yobi47 = COALESCE(yobi47, ''),
    yobi48 = COALESCE(yobi48, ''),
    yobi49 = COALESCE(yobi49, ''),
    yobi50 = COALESCE(yobi50, ''),
    adddate = COALESCE(adddate, ''),
    addid = COALESCE(addid, ''),
    addterminal = COALESCE(addterminal, ''),
    updatedate = COALESCE(updatedate, ''),
    updateid = COALESCE(updateid, ''),
    updateterminal = COALESCE(updateterminal, '');
UPDATE M10_Depart SET
    departcode = COALESCE(departcode, ''),
    departname = COALESCE(departname, ''),
    yobi1 = COALESCE(yobi1, ''),
    yobi2 = COALESCE(yobi2, ''),
    yobi3 = COALESCE(yobi3, ''),
    yobi4 = COALESCE(yobi4, ''),
    yobi5 = COALESCE(yobi5, '');
UPDATE M01_PersonWork SET
    delflg = COALESCE(delflg, ''),
    shiftcode = COALESCE(shiftcode, ''),
    shiftname = COALESCE(shiftname, ''),
    startdate = COALESCE(startdate, ''),
    linkdivision = COALESCE(linkdivision, ''),
    namedivision = COALESCE(namedivision, ''),
    enddate = COALESCE(enddate, ''),
    comment = COALESCE(comment, ''),
    workday1 = COALESCE(workday1, ''),
    workday2 = COALESCE(workday2, ''),
    workday3 = COALESCE(workday3, ''),
    workday4 = COALESCE(workday4, ''),
    workday5 = COALESCE(workday5, ''),
    workday6 = COALESCE(workday6, ''),
    workday7 = COALESCE(workday7, ''),
    workday8 = COALESCE(workday8, ''),
    workday9 = COALESCE(workday9, ''),
    workday10 = COALESCE(workday10, ''),
    workday11 = COALESCE(workday11, ''),
    workday12 = COALESCE(workday12, ''),
    workday13 = COALESCE(workday13, ''),
    workday14 = COALESCE(workday14, ''),
    workday15 = COALESCE(workday15, ''),
    workday16 = COALESCE(workday16, ''),
    workday17 = COALESCE(workday17, ''),
    workday18 = COALESCE(workday18, ''),
    workday19 = COALESCE(workday19, ''),
    workday20 = COALESCE(workday20, ''),
    workday21 = COALESCE(workday21, ''),
    workday22 = COALESCE(workday22, ''),
    workday23 = COALESCE(workday23, ''),
    workday24 = COALESCE(workday24, ''),
    workday25 = COALESCE(workday25, ''),
    workday26 = COALESCE(workday26, ''),
    workday27 = COALESCE(workday27, ''),
    workday28 = COALESCE(workday28, ''),
    workday29 = COALESCE(workday29, ''),
    workday30 = COALESCE(workday30, ''),
    workday31 = COALESCE(workday31, ''),
    yobi1 = COALESCE(yobi1, ''),
    yobi2 = COALESCE(yobi2, ''),
    yobi3 = COALESCE(yobi3, ''),
    yobi4 = COALESCE(yobi4, ''),
    yobi5 = COALESCE(yobi5, ''),
    yobi6 = COALESCE(yobi6, ''),
    yobi7 = COALESCE(yobi7, ''),
    yobi8 = COALESCE(yobi8, ''),
    yobi9 = COALESCE(yobi9, ''),
    yobi10 = COALESCE(yobi10, ''),
    yobi11 = COALESCE(yobi11, ''),
    yobi12 = COALESCE(yobi12, ''),
    yobi13 = COALESCE(yobi13, ''),
    yobi14 = COALESCE(yobi14, ''),
    yobi15 = COALESCE(yobi15, ''),
    yobi16 = COALESCE(yobi16, ''),
    yobi17 = COALESCE(yobi17, ''),
    yobi18 = COALESCE(yobi18, ''),
    yobi19 = COALESCE(yobi19, ''),
    yobi20 = COALESCE(yobi20, ''),
    adddate = COALESCE(adddate, ''),
    addid = COALESCE(addid, ''),
    addterminal = COALESCE(addterminal, ''),
    updatedate = COALESCE(updatedate, ''),
    updateid = COALESCE(updateid, ''),
    updateterminal = COALESCE(updateterminal, '');
UPDATE M02_PersonWorkReport SET
    delflg = COALESCE(delflg, ''),
    shiftcode = COALESCE(shiftcode, ''),
    shiftname = COALESCE(shiftname, ''),
    startdate = COALESCE(startdate, ''),
    linkdivision = COALESCE(linkdivision, ''),
    namedivision = COALESCE(namedivision, ''),
    enddate = COALESCE(enddate, ''),
    usercode = COALESCE(usercode, ''),
    username = COALESCE(username, ''),
    usertel = COALESCE(usertel, ''),
    comment = COALESCE(comment, ''),
    dayreport = COALESCE(dayreport, ''),
    yobi1 = COALESCE(yobi1, ''),
    yobi2 = COALESCE(yobi2, ''),
    yobi3 = COALESCE(yobi3, ''),
    yobi4 = COALESCE(yobi4, ''),
    yobi5 = COALESCE(yobi5, ''),
    yobi6 = COALESCE(yobi6, ''),
    yobi7 = COALESCE(yobi7, ''),
    yobi8 = COALESCE(yobi8, ''),
    yobi9 = COALESCE(yobi9, ''),
    yobi10 = COALESCE(yobi10, ''),
    adddate = COALESCE(adddate, ''),
    addid = COALESCE(addid, ''),
    addterminal = COALESCE(addterminal, ''),
    updatedate = COALESCE(updatedate, ''),
    updateid = COALESCE(updateid, ''),
    updateterminal = COALESCE(updateterminal, '');
UPDATE M20_PwJournal SET
    JnlRecordKey = COALESCE(JnlRecordKey, ''),
    JnlDiv = COALESCE(JnlDiv, ''),
    JnlDate = COALESCE(JnlDate, ''),
    TargetTable = COALESCE(TargetTable, ''),
    RecordKey1 = COALESCE(RecordKey1, ''),
    RecordKey2 = COALESCE(RecordKey2, ''),
    RecordKey3 = COALESCE(RecordKey3, ''),
    InputUser = COALESCE(InputUser, ''),
    InputType = COALESCE(InputType, ''),
    InputTypeSub = COALESCE(InputTypeSub, ''),
    InputForm = COALESCE(InputForm, ''),
    TargetDate = COALESCE(TargetDate, ''),
    TargetField = COALESCE(TargetField, ''),
    DataNo = COALESCE(DataNo, ''),
    Value1 = COALESCE(Value1, ''),
    Value2 = COALESCE(Value2, ''),
    Value3 = COALESCE(Value3, ''),
    Before1 = COALESCE(Before1, ''),
    Before2 = COALESCE(Before2, ''),
    Before3 = COALESCE(Before3, ''),
    Yobi1 = COALESCE(Yobi1, ''),
    Yobi2 = COALESCE(Yobi2, ''),
    Yobi3 = COALESCE(Yobi3, ''),
    AddDate = COALESCE(AddDate, ''),
    AddId = COALESCE(AddId, ''),
    AddTerminal = COALESCE(AddTerminal, '');
UPDATE ChangeLog SET
    changeDate = COALESCE(changeDate, ''),
    shiftCode = COALESCE(shiftCode, ''),
    chargePost = COALESCE(chargePost, ''),
    noonAndNight = COALESCE(noonAndNight, ''),
    jCode = COALESCE(jCode, ''),
    newString = COALESCE(newString, ''),
    adddate = COALESCE(adddate, ''),
    addid = COALESCE(addid, ''),
    addterminal = COALESCE(addterminal, '');
