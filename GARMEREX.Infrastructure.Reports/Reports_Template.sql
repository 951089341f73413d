-- The report database template (Reports_Template.mdb), in Jet SQL, one statement a batch, batches
-- split by GO lines. Tables hold the report definitions that GARMEREX.Infrastructure.Reports reads and writes; each procedure
-- is a saved parameter query that it runs by name, its parameters in the order the code adds them
-- (Jet binds them by position). Deleting a report or section removes what hangs on it.
CREATE TABLE Version (Version LONG NOT NULL)
GO
INSERT INTO Version (Version) VALUES (2)
GO
CREATE TABLE ReportGroup (GroupID COUNTER CONSTRAINT PK_ReportGroup PRIMARY KEY, Name TEXT(255) NOT NULL,
  GroupIDParent LONG, SortOrder LONG, FromClause TEXT(255), FromClauseDataTable YESNO, OptionForm TEXT(255),
  OptionFormNamespace TEXT(255), OptionalCondition MEMO, AllowCustom YESNO, FixedPaperSize YESNO,
  FixedPaperWidth SINGLE, FixedPaperHeight SINGLE, UseDistinct YESNO, PreviewRows LONG, PreviewRowsChange LONG)
GO
CREATE TABLE AvailableFields (FieldID COUNTER CONSTRAINT PK_AvailableFields PRIMARY KEY, GroupID LONG NOT NULL,
  Name TEXT(255) NOT NULL, [Column] TEXT(255), Sort TEXT(255), [Database] YESNO, DataTable TEXT(255),
  PivotColumn YESNO, PivotValue YESNO, PivotValueNumeric YESNO, PivotColumnName TEXT(255), [Function] TEXT(255),
  FunctionSort TEXT(255), DataType LONG, [Format] LONG, DecimalPlaces LONG, CustomFormat TEXT(255),
  PreviewValue TEXT(255), OldField YESNO)
GO
CREATE TABLE ReportGroupJoin (JoinID COUNTER CONSTRAINT PK_ReportGroupJoin PRIMARY KEY, GroupID LONG NOT NULL,
  DataTable TEXT(255), JoinType LONG, SourceField TEXT(255), SourceFieldDB YESNO, DataTableField TEXT(255), Position LONG)
GO
CREATE TABLE ReportGroupParameter (ParameterID COUNTER CONSTRAINT PK_ReportGroupParameter PRIMARY KEY,
  GroupID LONG NOT NULL, ParameterName TEXT(255), StringDataType YESNO, Position LONG)
GO
CREATE TABLE ReportGroupPivot (PivotID COUNTER CONSTRAINT PK_ReportGroupPivot PRIMARY KEY, GroupID LONG NOT NULL,
  DataTable TEXT(255), PivotQuery MEMO, UseAlways YESNO)
GO
CREATE TABLE Report (ReportID COUNTER CONSTRAINT PK_Report PRIMARY KEY, GroupID LONG NOT NULL, Name TEXT(255) NOT NULL,
  OptionForm TEXT(255), [ReadOnly] YESNO, Landscape YESNO, MarginLeft SINGLE, MarginRight SINGLE, MarginTop SINGLE,
  MarginBottom SINGLE, PaperKind LONG, PaperWidth SINGLE, PaperHeight SINGLE, PaperSize TEXT(255), PrinterName TEXT(255),
  Static YESNO, OptionalCondition MEMO, OptionFormNamespace TEXT(255), FromTemplate YESNO, FromGARMEREXServer YESNO,
  DateCreated DATETIME, LastUpdated DATETIME, LastRun DATETIME)
GO
CREATE TABLE ReportSection (SectionID COUNTER CONSTRAINT PK_ReportSection PRIMARY KEY, ReportID LONG NOT NULL,
  SectionType LONG, Height SINGLE, GroupTogether LONG, PageBreak LONG, ColumnBreak LONG, [Repeat] LONG,
  SortAscending YESNO, Visible YESNO, Position LONG, FieldID LONG, CanGrow YESNO, CanShrink YESNO, BackColor LONG,
  PrintAtBottom YESNO, ColumnCount LONG, ColumnSpacing SINGLE, ColumnLayout YESNO, ColumnDirection LONG,
  KeepTogetherDetail YESNO, PivotColumnValue TEXT(255),
  CONSTRAINT FK_ReportSection_Report FOREIGN KEY (ReportID) REFERENCES Report (ReportID) ON DELETE CASCADE)
GO
CREATE TABLE ReportSectionField (SectionFieldID COUNTER CONSTRAINT PK_ReportSectionField PRIMARY KEY,
  SectionID LONG NOT NULL, X SINGLE, Y SINGLE, Height SINGLE, Width SINGLE, Visible YESNO, FieldType LONG,
  ForeColor LONG, BackColor LONG, MultiLine YESNO, X2 SINGLE, Y2 SINGLE, CanGrow YESNO, CanShrink YESNO,
  Alignment LONG, VerticalAlignment LONG, FontName TEXT(255), FontSize DOUBLE, FontUnderline YESNO, FontBold YESNO,
  FontItalic YESNO, FontStrikeout YESNO, WordWrap YESNO, SuppressDuplicates YESNO, FieldID LONG, FreeText MEMO,
  FieldSubType LONG, Logo LONG, LineStyle LONG, LineWeight LONG, SizeMode LONG, ShapeStyle LONG, ZOrder LONG,
  PivotColumnValue TEXT(255), BorderTopColor LONG, BorderTopStyle LONG, BorderBottomColor LONG,
  BorderBottomStyle LONG, BorderLeftColor LONG, BorderLeftStyle LONG, BorderRightColor LONG, BorderRightStyle LONG,
  [Format] LONG, DecimalPlaces LONG, CustomFormat TEXT(255), RTF YESNO,
  CONSTRAINT FK_ReportSectionField_ReportSection FOREIGN KEY (SectionID) REFERENCES ReportSection (SectionID) ON DELETE CASCADE)
GO
CREATE TABLE ReportSectionFieldConcat (ConcatFieldID COUNTER CONSTRAINT PK_ReportSectionFieldConcat PRIMARY KEY,
  SectionFieldID LONG NOT NULL, ConcatFieldType LONG, ConcatFieldText LONG, FieldID LONG, PivotColumnValue TEXT(255),
  FreeText MEMO, FieldSubType LONG, Position LONG, [Format] LONG, DecimalPlaces LONG, CustomFormat TEXT(255),
  FontName TEXT(255), FontSize DOUBLE, FontUnderline YESNO, FontBold YESNO, FontItalic YESNO, FontStrikeout YESNO,
  ForeColor LONG, CharOffset DOUBLE,
  CONSTRAINT FK_ReportSectionFieldConcat_Field FOREIGN KEY (SectionFieldID) REFERENCES ReportSectionField (SectionFieldID) ON DELETE CASCADE)
GO
CREATE TABLE ReportSort (ReportID LONG NOT NULL, FieldID LONG, SortAscending YESNO, Position LONG, PivotValue TEXT(255),
  CONSTRAINT FK_ReportSort_Report FOREIGN KEY (ReportID) REFERENCES Report (ReportID) ON DELETE CASCADE)
GO
CREATE TABLE Logo (Position LONG NOT NULL, Filename TEXT(255), MakeTransparent YESNO)
GO
CREATE VIEW LogoList AS SELECT Position, Filename, MakeTransparent FROM Logo ORDER BY Position
GO
CREATE TABLE Favorites (FavoriteID COUNTER CONSTRAINT PK_Favorites PRIMARY KEY, ReportID LONG, Name TEXT(255) NOT NULL,
  ParentFavoriteID LONG)
GO
CREATE PROCEDURE ReportGroupAvailableFields (nGroupID Long) AS
  SELECT * FROM AvailableFields WHERE GroupID = nGroupID ORDER BY Name
GO
CREATE PROCEDURE ReportGroupJoinList (nGroupID Long) AS
  SELECT * FROM ReportGroupJoin WHERE GroupID = nGroupID ORDER BY DataTable, Position
GO
CREATE PROCEDURE ReportGroupParameterList (nGroupID Long) AS
  SELECT * FROM ReportGroupParameter WHERE GroupID = nGroupID ORDER BY Position
GO
CREATE PROCEDURE ReportGroupPivotTableFromQuery (nGroupID Long) AS
  SELECT * FROM ReportGroupPivot WHERE GroupID = nGroupID ORDER BY DataTable
GO
CREATE PROCEDURE ReportGroupPivotTable (nGroupID Long) AS
  SELECT [Column], DataTable, PivotColumn, PivotValue, PivotValueNumeric FROM AvailableFields
   WHERE GroupID = nGroupID AND (PivotColumn = True OR PivotValue = True) ORDER BY DataTable, FieldID
GO
CREATE PROCEDURE ReportGetPerGroup (nGroupID Long, nReportID Long) AS
  SELECT * FROM Report WHERE GroupID = nGroupID AND (nReportID = 0 OR ReportID = nReportID) ORDER BY Name
GO
CREATE PROCEDURE ReportInsert (nGroupID Long, szName Text(255), szOptionForm Text(255), bReadOnly YesNo,
  bLandscape YesNo, nMarginLeft Single, nMarginRight Single, nMarginTop Single, nMarginBottom Single, nPaperKind Long,
  nPaperWidth Single, nPaperHeight Single, szPrinterName Text(255), bFromTemplate YesNo, bFromGARMEREXServer YesNo,
  dtCreated DateTime, dtUpdated DateTime, dtRun DateTime, szPaperSize Text(255)) AS
  INSERT INTO Report (GroupID, Name, OptionForm, [ReadOnly], Landscape, MarginLeft, MarginRight, MarginTop, MarginBottom,
    PaperKind, PaperWidth, PaperHeight, PrinterName, FromTemplate, FromGARMEREXServer, DateCreated, LastUpdated, LastRun, PaperSize)
  VALUES (nGroupID, szName, szOptionForm, bReadOnly, bLandscape, nMarginLeft, nMarginRight, nMarginTop, nMarginBottom,
    nPaperKind, nPaperWidth, nPaperHeight, szPrinterName, bFromTemplate, bFromGARMEREXServer, dtCreated, dtUpdated, dtRun, szPaperSize)
GO
CREATE PROCEDURE ReportUpdate (nReportID Long, nGroupID Long, szName Text(255), szOptionForm Text(255), bReadOnly YesNo,
  bLandscape YesNo, nMarginLeft Single, nMarginRight Single, nMarginTop Single, nMarginBottom Single, nPaperKind Long,
  nPaperWidth Single, nPaperHeight Single, szPrinterName Text(255), bFromTemplate YesNo, bFromGARMEREXServer YesNo,
  szPaperSize Text(255)) AS
  UPDATE Report SET GroupID = nGroupID, Name = szName, OptionForm = szOptionForm, [ReadOnly] = bReadOnly,
    Landscape = bLandscape, MarginLeft = nMarginLeft, MarginRight = nMarginRight, MarginTop = nMarginTop,
    MarginBottom = nMarginBottom, PaperKind = nPaperKind, PaperWidth = nPaperWidth, PaperHeight = nPaperHeight,
    PrinterName = szPrinterName, FromTemplate = bFromTemplate, FromGARMEREXServer = bFromGARMEREXServer,
    PaperSize = szPaperSize, LastUpdated = Now()
  WHERE ReportID = nReportID
GO
CREATE PROCEDURE ReportDelete (nReportID Long) AS
  DELETE FROM Report WHERE ReportID = nReportID
GO
CREATE PROCEDURE ReportLastRun (nReportID Long) AS
  UPDATE Report SET LastRun = Now() WHERE ReportID = nReportID
GO
CREATE PROCEDURE ReportSectionList (nReportID Long) AS
  SELECT * FROM ReportSection WHERE ReportID = nReportID
   ORDER BY SectionType, IIF(SectionType = 2, Position, -Position)
GO
CREATE PROCEDURE ReportSectionInsert (nSectionType Long, nReportID Long, nHeight Single, nGroupTogether Long,
  nPageBreak Long, nColumnBreak Long, nRepeat Long, bSortAscending YesNo, bVisible YesNo, nPosition Long, nFieldID Long,
  bCanGrow YesNo, bCanShrink YesNo, nBackColor Long, bPrintAtBottom YesNo, nColumnCount Long, nColumnSpacing Single,
  bColumnLayout YesNo, nColumnDirection Long, bKeepTogetherDetail YesNo, szPivotColumnValue Text(255)) AS
  INSERT INTO ReportSection (SectionType, ReportID, Height, GroupTogether, PageBreak, ColumnBreak, [Repeat], SortAscending,
    Visible, Position, FieldID, CanGrow, CanShrink, BackColor, PrintAtBottom, ColumnCount, ColumnSpacing, ColumnLayout,
    ColumnDirection, KeepTogetherDetail, PivotColumnValue)
  VALUES (nSectionType, nReportID, nHeight, nGroupTogether, nPageBreak, nColumnBreak, nRepeat, bSortAscending,
    bVisible, nPosition, nFieldID, bCanGrow, bCanShrink, nBackColor, bPrintAtBottom, nColumnCount, nColumnSpacing, bColumnLayout,
    nColumnDirection, bKeepTogetherDetail, szPivotColumnValue)
GO
CREATE PROCEDURE ReportSectionUpdate (nSectionID Long, nSectionType Long, nReportID Long, nHeight Single,
  nGroupTogether Long, nPageBreak Long, nColumnBreak Long, nRepeat Long, bSortAscending YesNo, bVisible YesNo,
  nPosition Long, nFieldID Long, bCanGrow YesNo, bCanShrink YesNo, nBackColor Long, bPrintAtBottom YesNo,
  nColumnCount Long, nColumnSpacing Single, bColumnLayout YesNo, nColumnDirection Long, bKeepTogetherDetail YesNo,
  szPivotColumnValue Text(255)) AS
  UPDATE ReportSection SET SectionType = nSectionType, ReportID = nReportID, Height = nHeight,
    GroupTogether = nGroupTogether, PageBreak = nPageBreak, ColumnBreak = nColumnBreak, [Repeat] = nRepeat,
    SortAscending = bSortAscending, Visible = bVisible, Position = nPosition, FieldID = nFieldID, CanGrow = bCanGrow,
    CanShrink = bCanShrink, BackColor = nBackColor, PrintAtBottom = bPrintAtBottom, ColumnCount = nColumnCount,
    ColumnSpacing = nColumnSpacing, ColumnLayout = bColumnLayout, ColumnDirection = nColumnDirection,
    KeepTogetherDetail = bKeepTogetherDetail, PivotColumnValue = szPivotColumnValue
  WHERE SectionID = nSectionID
GO
CREATE PROCEDURE ReportSectionFieldList (nReportID Long) AS
  SELECT ReportSectionField.* FROM ReportSectionField INNER JOIN ReportSection
      ON ReportSectionField.SectionID = ReportSection.SectionID
   WHERE ReportSection.ReportID = nReportID ORDER BY ReportSectionField.SectionID, ReportSectionField.ZOrder
GO
CREATE PROCEDURE ReportSectionFieldInsert (nSectionID Long, nX Single, nY Single, nHeight Single, bVisible YesNo,
  nFieldType Long, nForeColor Long, nBackColor Long, bMultiLine YesNo, nX2 Single, nY2 Single, bCanGrow YesNo,
  bCanShrink YesNo, nWidth Single, nAlignment Long, szFontName Text(255), nFontSize Double, bFontUnderline YesNo,
  bFontBold YesNo, bFontItalic YesNo, bFontStrikeout YesNo, bWordWrap YesNo, bSuppressDuplicates YesNo, nFieldID Long,
  szFreeText Memo, nFieldSubType Long, nLogo Long, nLineStyle Long, nLineWeight Long, nSizeMode Long,
  nVerticalAlignment Long, nShapeStyle Long, nZOrder Long, szPivotColumnValue Text(255), nBorderTopColor Long,
  nBorderTopStyle Long, nBorderBottomColor Long, nBorderBottomStyle Long, nBorderLeftColor Long, nBorderLeftStyle Long,
  nBorderRightColor Long, nBorderRightStyle Long, nFormat Long, nDecimalPlaces Long, szCustomFormat Text(255),
  bRTF YesNo) AS
  INSERT INTO ReportSectionField (SectionID, X, Y, Height, Visible, FieldType, ForeColor, BackColor, MultiLine, X2, Y2,
    CanGrow, CanShrink, Width, Alignment, FontName, FontSize, FontUnderline, FontBold, FontItalic, FontStrikeout, WordWrap,
    SuppressDuplicates, FieldID, FreeText, FieldSubType, Logo, LineStyle, LineWeight, SizeMode, VerticalAlignment,
    ShapeStyle, ZOrder, PivotColumnValue, BorderTopColor, BorderTopStyle, BorderBottomColor, BorderBottomStyle,
    BorderLeftColor, BorderLeftStyle, BorderRightColor, BorderRightStyle, [Format], DecimalPlaces, CustomFormat, RTF)
  VALUES (nSectionID, nX, nY, nHeight, bVisible, nFieldType, nForeColor, nBackColor, bMultiLine, nX2, nY2,
    bCanGrow, bCanShrink, nWidth, nAlignment, szFontName, nFontSize, bFontUnderline, bFontBold, bFontItalic, bFontStrikeout, bWordWrap,
    bSuppressDuplicates, nFieldID, szFreeText, nFieldSubType, nLogo, nLineStyle, nLineWeight, nSizeMode, nVerticalAlignment,
    nShapeStyle, nZOrder, szPivotColumnValue, nBorderTopColor, nBorderTopStyle, nBorderBottomColor, nBorderBottomStyle,
    nBorderLeftColor, nBorderLeftStyle, nBorderRightColor, nBorderRightStyle, nFormat, nDecimalPlaces, szCustomFormat, bRTF)
GO
CREATE PROCEDURE ReportSectionFieldUpdate (nSectionFieldID Long, nSectionID Long, nX Single, nY Single, nHeight Single,
  bVisible YesNo, nFieldType Long, nForeColor Long, nBackColor Long, bMultiLine YesNo, nX2 Single, nY2 Single,
  bCanGrow YesNo, bCanShrink YesNo, nWidth Single, nAlignment Long, szFontName Text(255), nFontSize Double,
  bFontUnderline YesNo, bFontBold YesNo, bFontItalic YesNo, bFontStrikeout YesNo, bWordWrap YesNo,
  bSuppressDuplicates YesNo, nFieldID Long, szFreeText Memo, nFieldSubType Long, nLogo Long, nLineStyle Long,
  nLineWeight Long, nSizeMode Long, nVerticalAlignment Long, nShapeStyle Long, nZOrder Long,
  szPivotColumnValue Text(255), nBorderTopColor Long, nBorderTopStyle Long, nBorderBottomColor Long,
  nBorderBottomStyle Long, nBorderLeftColor Long, nBorderLeftStyle Long, nBorderRightColor Long,
  nBorderRightStyle Long, nFormat Long, nDecimalPlaces Long, szCustomFormat Text(255), bRTF YesNo) AS
  UPDATE ReportSectionField SET SectionID = nSectionID, X = nX, Y = nY, Height = nHeight, Visible = bVisible,
    FieldType = nFieldType, ForeColor = nForeColor, BackColor = nBackColor, MultiLine = bMultiLine, X2 = nX2, Y2 = nY2,
    CanGrow = bCanGrow, CanShrink = bCanShrink, Width = nWidth, Alignment = nAlignment, FontName = szFontName,
    FontSize = nFontSize, FontUnderline = bFontUnderline, FontBold = bFontBold, FontItalic = bFontItalic,
    FontStrikeout = bFontStrikeout, WordWrap = bWordWrap, SuppressDuplicates = bSuppressDuplicates, FieldID = nFieldID,
    FreeText = szFreeText, FieldSubType = nFieldSubType, Logo = nLogo, LineStyle = nLineStyle, LineWeight = nLineWeight,
    SizeMode = nSizeMode, VerticalAlignment = nVerticalAlignment, ShapeStyle = nShapeStyle, ZOrder = nZOrder,
    PivotColumnValue = szPivotColumnValue, BorderTopColor = nBorderTopColor, BorderTopStyle = nBorderTopStyle,
    BorderBottomColor = nBorderBottomColor, BorderBottomStyle = nBorderBottomStyle, BorderLeftColor = nBorderLeftColor,
    BorderLeftStyle = nBorderLeftStyle, BorderRightColor = nBorderRightColor, BorderRightStyle = nBorderRightStyle,
    [Format] = nFormat, DecimalPlaces = nDecimalPlaces, CustomFormat = szCustomFormat, RTF = bRTF
  WHERE SectionFieldID = nSectionFieldID
GO
CREATE PROCEDURE ReportSectionFieldConcatList (nReportID Long) AS
  SELECT ReportSectionFieldConcat.* FROM (ReportSectionFieldConcat INNER JOIN ReportSectionField
      ON ReportSectionFieldConcat.SectionFieldID = ReportSectionField.SectionFieldID) INNER JOIN ReportSection
      ON ReportSectionField.SectionID = ReportSection.SectionID
   WHERE ReportSection.ReportID = nReportID
   ORDER BY ReportSectionFieldConcat.SectionFieldID, ReportSectionFieldConcat.Position
GO
CREATE PROCEDURE ReportSectionFieldConcatInsert (nConcatFieldType Long, nConcatText Long, nSectionFieldID Long,
  nFieldID Long, szPivotColumnValue Text(255), szFreeText Memo, nFieldSubType Long, nPosition Long, nFormat Long,
  nDecimalPlaces Long, szCustomFormat Text(255), szFontName Text(255), nFontSize Double, bFontUnderline YesNo,
  bFontBold YesNo, bFontItalic YesNo, bFontStrikeout YesNo, nForeColor Long, nCharOffset Double) AS
  INSERT INTO ReportSectionFieldConcat (ConcatFieldType, ConcatFieldText, SectionFieldID, FieldID, PivotColumnValue,
    FreeText, FieldSubType, Position, [Format], DecimalPlaces, CustomFormat, FontName, FontSize, FontUnderline, FontBold,
    FontItalic, FontStrikeout, ForeColor, CharOffset)
  VALUES (nConcatFieldType, nConcatText, nSectionFieldID, nFieldID, szPivotColumnValue,
    szFreeText, nFieldSubType, nPosition, nFormat, nDecimalPlaces, szCustomFormat, szFontName, nFontSize, bFontUnderline, bFontBold,
    bFontItalic, bFontStrikeout, nForeColor, nCharOffset)
GO
CREATE PROCEDURE ReportSectionFieldConcatUpdate (nConcatFieldID Long, nConcatFieldType Long, nConcatText Long,
  nSectionFieldID Long, nFieldID Long, szPivotColumnValue Text(255), szFreeText Memo, nFieldSubType Long,
  nPosition Long, nFormat Long, nDecimalPlaces Long, szCustomFormat Text(255), szFontName Text(255), nFontSize Double,
  bFontUnderline YesNo, bFontBold YesNo, bFontItalic YesNo, bFontStrikeout YesNo, nForeColor Long, nCharOffset Double) AS
  UPDATE ReportSectionFieldConcat SET ConcatFieldType = nConcatFieldType, ConcatFieldText = nConcatText,
    SectionFieldID = nSectionFieldID, FieldID = nFieldID, PivotColumnValue = szPivotColumnValue, FreeText = szFreeText,
    FieldSubType = nFieldSubType, Position = nPosition, [Format] = nFormat, DecimalPlaces = nDecimalPlaces,
    CustomFormat = szCustomFormat, FontName = szFontName, FontSize = nFontSize, FontUnderline = bFontUnderline,
    FontBold = bFontBold, FontItalic = bFontItalic, FontStrikeout = bFontStrikeout, ForeColor = nForeColor,
    CharOffset = nCharOffset
  WHERE ConcatFieldID = nConcatFieldID
GO
CREATE PROCEDURE ReportSortList (nReportID Long) AS
  SELECT * FROM ReportSort WHERE ReportID = nReportID ORDER BY Position
GO
CREATE PROCEDURE ReportSortDelete (nReportID Long) AS
  DELETE FROM ReportSort WHERE ReportID = nReportID
GO
CREATE PROCEDURE ReportSortInsert (nReportID Long, nFieldID Long, bSortAscending YesNo, nPosition Long,
  szPivotValue Text(255)) AS
  INSERT INTO ReportSort (ReportID, FieldID, SortAscending, Position, PivotValue)
  VALUES (nReportID, nFieldID, bSortAscending, nPosition, szPivotValue)
GO
CREATE PROCEDURE LogoDelete AS
  DELETE FROM Logo
GO
CREATE PROCEDURE LogoInsert (nPosition Long, szFilename Text(255), bMakeTransparent YesNo) AS
  INSERT INTO Logo (Position, Filename, MakeTransparent) VALUES (nPosition, szFilename, bMakeTransparent)
GO
CREATE PROCEDURE FavoritesList (nFavoriteID Long) AS
  SELECT Favorites.*, Report.GroupID FROM Favorites LEFT JOIN Report ON Favorites.ReportID = Report.ReportID
   WHERE Favorites.ParentFavoriteID = nFavoriteID ORDER BY Favorites.Name
GO
CREATE PROCEDURE FavoritesInsert (nReportID Long, szName Text(255), nParentFavoriteID Long) AS
  INSERT INTO Favorites (ReportID, Name, ParentFavoriteID) VALUES (nReportID, szName, nParentFavoriteID)
GO
CREATE PROCEDURE FavoritesUpdate (nFavoriteID Long, nReportID Long, szName Text(255), nParentFavoriteID Long) AS
  UPDATE Favorites SET ReportID = nReportID, Name = szName, ParentFavoriteID = nParentFavoriteID
  WHERE FavoriteID = nFavoriteID
GO
CREATE PROCEDURE FavoritesDelete (nFavoriteID Long) AS
  DELETE FROM Favorites WHERE FavoriteID = nFavoriteID
GO
-- The report groups the program's code names (TPPReportEngineRGConstants of GARMEREX.TPP.UI and the groups of the
-- plug-ins GARMEREX.TPP.Plugins.CourseStatistics, GARMEREX.TPP.Plugins.Merchandise and GARMEREX.TPP.PlugIns.RealTime), each over a view or function of database/TPP_0880_Reports.sql, with
-- the criteria form that filters it and the fields a report can show; a plug-in's group and report
-- carry its namespace as the condition on which they are listed. SortOrder is the place among the
-- group's siblings. The static reports, which their criteria forms build, come after the groups.
INSERT INTO ReportGroup (GroupID, Name, GroupIDParent, SortOrder, FromClause, FromClauseDataTable, OptionForm, OptionFormNamespace, OptionalCondition, AllowCustom, UseDistinct, PreviewRows, PreviewRowsChange) VALUES (76, 'Tournament', NULL, 0, 'vwRptTournament', False, NULL, NULL, NULL, True, True, 100, 100)
GO
INSERT INTO ReportGroup (GroupID, Name, GroupIDParent, SortOrder, FromClause, FromClauseDataTable, OptionForm, OptionFormNamespace, OptionalCondition, AllowCustom, UseDistinct, PreviewRows, PreviewRowsChange) VALUES (28, 'Master Player List', NULL, 1, 'vwRptPlayer', False, 'frmReportSelectionPlayer', NULL, NULL, True, True, 100, 100)
GO
INSERT INTO ReportGroup (GroupID, Name, GroupIDParent, SortOrder, FromClause, FromClauseDataTable, OptionForm, OptionFormNamespace, OptionalCondition, AllowCustom, UseDistinct, PreviewRows, PreviewRowsChange) VALUES (27, 'Tournament Player List', NULL, 2, 'vwRptTournamentPlayer', False, 'frmReportSelectionPlayer', NULL, NULL, True, True, 100, 100)
GO
INSERT INTO ReportGroup (GroupID, Name, GroupIDParent, SortOrder, FromClause, FromClauseDataTable, OptionForm, OptionFormNamespace, OptionalCondition, AllowCustom, UseDistinct, PreviewRows, PreviewRowsChange) VALUES (7, 'Flights - Players', NULL, 3, 'vwRptFlight', False, 'frmReportSelectionFlight', NULL, NULL, True, True, 100, 100)
GO
INSERT INTO ReportGroup (GroupID, Name, GroupIDParent, SortOrder, FromClause, FromClauseDataTable, OptionForm, OptionFormNamespace, OptionalCondition, AllowCustom, UseDistinct, PreviewRows, PreviewRowsChange) VALUES (8, 'Flights - Teams', NULL, 4, 'vwRptFlight', False, 'frmReportSelectionFlight', NULL, NULL, True, True, 100, 100)
GO
INSERT INTO ReportGroup (GroupID, Name, GroupIDParent, SortOrder, FromClause, FromClauseDataTable, OptionForm, OptionFormNamespace, OptionalCondition, AllowCustom, UseDistinct, PreviewRows, PreviewRowsChange) VALUES (9, 'Teams', NULL, 5, 'vwRptTeam', False, 'frmReportSelectionTeam', NULL, NULL, True, True, 100, 100)
GO
INSERT INTO ReportGroup (GroupID, Name, GroupIDParent, SortOrder, FromClause, FromClauseDataTable, OptionForm, OptionFormNamespace, OptionalCondition, AllowCustom, UseDistinct, PreviewRows, PreviewRowsChange) VALUES (10, 'Pairings - One Round', NULL, 6, 'vwRptPairing', False, 'frmReportSelectionPairing', NULL, NULL, True, True, 100, 100)
GO
INSERT INTO ReportGroup (GroupID, Name, GroupIDParent, SortOrder, FromClause, FromClauseDataTable, OptionForm, OptionFormNamespace, OptionalCondition, AllowCustom, UseDistinct, PreviewRows, PreviewRowsChange) VALUES (13, 'Pairings - Multiple Rounds', NULL, 7, 'vwRptPairing', False, 'frmReportSelectionPairingMultiple', NULL, NULL, True, True, 100, 100)
GO
INSERT INTO ReportGroup (GroupID, Name, GroupIDParent, SortOrder, FromClause, FromClauseDataTable, OptionForm, OptionFormNamespace, OptionalCondition, AllowCustom, UseDistinct, PreviewRows, PreviewRowsChange) VALUES (39, 'Cart Signs - One Round', NULL, 8, 'vwRptPairing', False, 'frmReportSelectionCartSigns', NULL, NULL, True, True, 100, 100)
GO
INSERT INTO ReportGroup (GroupID, Name, GroupIDParent, SortOrder, FromClause, FromClauseDataTable, OptionForm, OptionFormNamespace, OptionalCondition, AllowCustom, UseDistinct, PreviewRows, PreviewRowsChange) VALUES (75, 'Cart Signs - Multiple Rounds', NULL, 9, 'vwRptPairing', False, 'frmReportSelectionCartSigns', NULL, NULL, True, True, 100, 100)
GO
INSERT INTO ReportGroup (GroupID, Name, GroupIDParent, SortOrder, FromClause, FromClauseDataTable, OptionForm, OptionFormNamespace, OptionalCondition, AllowCustom, UseDistinct, PreviewRows, PreviewRowsChange) VALUES (15, 'Scoring - Players', NULL, 10, 'vwRptScoring', False, 'frmReportSelectionScoring', NULL, NULL, True, True, 100, 100)
GO
INSERT INTO ReportGroup (GroupID, Name, GroupIDParent, SortOrder, FromClause, FromClauseDataTable, OptionForm, OptionFormNamespace, OptionalCondition, AllowCustom, UseDistinct, PreviewRows, PreviewRowsChange) VALUES (32, 'Scoring - Players Flighted', NULL, 11, 'vwRptScoring', False, 'frmReportSelectionScoring', NULL, NULL, True, True, 100, 100)
GO
INSERT INTO ReportGroup (GroupID, Name, GroupIDParent, SortOrder, FromClause, FromClauseDataTable, OptionForm, OptionFormNamespace, OptionalCondition, AllowCustom, UseDistinct, PreviewRows, PreviewRowsChange) VALUES (30, 'Scoring - Players Multiple Rounds', NULL, 12, 'vwRptScoring', False, 'frmReportSelectionScoring', NULL, NULL, True, True, 100, 100)
GO
INSERT INTO ReportGroup (GroupID, Name, GroupIDParent, SortOrder, FromClause, FromClauseDataTable, OptionForm, OptionFormNamespace, OptionalCondition, AllowCustom, UseDistinct, PreviewRows, PreviewRowsChange) VALUES (34, 'Scoring - Players Multiple Rounds Flighted', NULL, 13, 'vwRptScoring', False, 'frmReportSelectionScoring', NULL, NULL, True, True, 100, 100)
GO
INSERT INTO ReportGroup (GroupID, Name, GroupIDParent, SortOrder, FromClause, FromClauseDataTable, OptionForm, OptionFormNamespace, OptionalCondition, AllowCustom, UseDistinct, PreviewRows, PreviewRowsChange) VALUES (16, 'Scoring - Teams', NULL, 14, 'vwRptTeamScoring', False, 'frmReportSelectionScoring', NULL, NULL, True, True, 100, 100)
GO
INSERT INTO ReportGroup (GroupID, Name, GroupIDParent, SortOrder, FromClause, FromClauseDataTable, OptionForm, OptionFormNamespace, OptionalCondition, AllowCustom, UseDistinct, PreviewRows, PreviewRowsChange) VALUES (33, 'Scoring - Teams Flighted', NULL, 15, 'vwRptTeamScoring', False, 'frmReportSelectionScoring', NULL, NULL, True, True, 100, 100)
GO
INSERT INTO ReportGroup (GroupID, Name, GroupIDParent, SortOrder, FromClause, FromClauseDataTable, OptionForm, OptionFormNamespace, OptionalCondition, AllowCustom, UseDistinct, PreviewRows, PreviewRowsChange) VALUES (31, 'Scoring - Teams Multiple Rounds', NULL, 16, 'vwRptTeamScoring', False, 'frmReportSelectionScoring', NULL, NULL, True, True, 100, 100)
GO
INSERT INTO ReportGroup (GroupID, Name, GroupIDParent, SortOrder, FromClause, FromClauseDataTable, OptionForm, OptionFormNamespace, OptionalCondition, AllowCustom, UseDistinct, PreviewRows, PreviewRowsChange) VALUES (35, 'Scoring - Teams Multiple Rounds Flighted', NULL, 17, 'vwRptTeamScoring', False, 'frmReportSelectionScoring', NULL, NULL, True, True, 100, 100)
GO
INSERT INTO ReportGroup (GroupID, Name, GroupIDParent, SortOrder, FromClause, FromClauseDataTable, OptionForm, OptionFormNamespace, OptionalCondition, AllowCustom, UseDistinct, PreviewRows, PreviewRowsChange) VALUES (44, 'Newspaper - Players', NULL, 18, 'vwRptScoring', False, 'frmReportSelectionScoring', NULL, NULL, True, True, 100, 100)
GO
INSERT INTO ReportGroup (GroupID, Name, GroupIDParent, SortOrder, FromClause, FromClauseDataTable, OptionForm, OptionFormNamespace, OptionalCondition, AllowCustom, UseDistinct, PreviewRows, PreviewRowsChange) VALUES (45, 'Newspaper - Players Flighted', NULL, 19, 'vwRptScoring', False, 'frmReportSelectionScoring', NULL, NULL, True, True, 100, 100)
GO
INSERT INTO ReportGroup (GroupID, Name, GroupIDParent, SortOrder, FromClause, FromClauseDataTable, OptionForm, OptionFormNamespace, OptionalCondition, AllowCustom, UseDistinct, PreviewRows, PreviewRowsChange) VALUES (46, 'Newspaper - Teams', NULL, 20, 'vwRptTeamScoring', False, 'frmReportSelectionScoring', NULL, NULL, True, True, 100, 100)
GO
INSERT INTO ReportGroup (GroupID, Name, GroupIDParent, SortOrder, FromClause, FromClauseDataTable, OptionForm, OptionFormNamespace, OptionalCondition, AllowCustom, UseDistinct, PreviewRows, PreviewRowsChange) VALUES (47, 'Newspaper - Teams Flighted', NULL, 21, 'vwRptTeamScoring', False, 'frmReportSelectionScoring', NULL, NULL, True, True, 100, 100)
GO
INSERT INTO ReportGroup (GroupID, Name, GroupIDParent, SortOrder, FromClause, FromClauseDataTable, OptionForm, OptionFormNamespace, OptionalCondition, AllowCustom, UseDistinct, PreviewRows, PreviewRowsChange) VALUES (40, 'Skins - Players', NULL, 22, 'vwRptScoring', False, 'frmReportSelectionSkins', NULL, NULL, True, True, 100, 100)
GO
INSERT INTO ReportGroup (GroupID, Name, GroupIDParent, SortOrder, FromClause, FromClauseDataTable, OptionForm, OptionFormNamespace, OptionalCondition, AllowCustom, UseDistinct, PreviewRows, PreviewRowsChange) VALUES (41, 'Skins - Teams', NULL, 23, 'vwRptTeamScoring', False, 'frmReportSelectionSkins', NULL, NULL, True, True, 100, 100)
GO
INSERT INTO ReportGroup (GroupID, Name, GroupIDParent, SortOrder, FromClause, FromClauseDataTable, OptionForm, OptionFormNamespace, OptionalCondition, AllowCustom, UseDistinct, PreviewRows, PreviewRowsChange) VALUES (60, 'Ringer Scoring', NULL, 24, 'vwRptScoring', False, 'frmReportSelectionScoringRinger', NULL, NULL, True, True, 100, 100)
GO
INSERT INTO ReportGroup (GroupID, Name, GroupIDParent, SortOrder, FromClause, FromClauseDataTable, OptionForm, OptionFormNamespace, OptionalCondition, AllowCustom, UseDistinct, PreviewRows, PreviewRowsChange) VALUES (63, 'Ringer Scoring Flighted', NULL, 25, 'vwRptScoring', False, 'frmReportSelectionScoringRinger', NULL, NULL, True, True, 100, 100)
GO
INSERT INTO ReportGroup (GroupID, Name, GroupIDParent, SortOrder, FromClause, FromClauseDataTable, OptionForm, OptionFormNamespace, OptionalCondition, AllowCustom, UseDistinct, PreviewRows, PreviewRowsChange) VALUES (70, 'Score Sheets', NULL, 26, NULL, False, NULL, NULL, NULL, False, True, 100, 100)
GO
INSERT INTO ReportGroup (GroupID, Name, GroupIDParent, SortOrder, FromClause, FromClauseDataTable, OptionForm, OptionFormNamespace, OptionalCondition, AllowCustom, UseDistinct, PreviewRows, PreviewRowsChange) VALUES (17, 'Match Play - Players', NULL, 27, 'vwRptMatch', False, 'frmReportSelectionMatch', NULL, NULL, True, True, 100, 100)
GO
INSERT INTO ReportGroup (GroupID, Name, GroupIDParent, SortOrder, FromClause, FromClauseDataTable, OptionForm, OptionFormNamespace, OptionalCondition, AllowCustom, UseDistinct, PreviewRows, PreviewRowsChange) VALUES (19, 'Match Play - Teams', NULL, 28, 'vwRptMatch', False, 'frmReportSelectionMatch', NULL, NULL, True, True, 100, 100)
GO
INSERT INTO ReportGroup (GroupID, Name, GroupIDParent, SortOrder, FromClause, FromClauseDataTable, OptionForm, OptionFormNamespace, OptionalCondition, AllowCustom, UseDistinct, PreviewRows, PreviewRowsChange) VALUES (42, 'Match Play Brackets - Players', NULL, 29, 'RptMatchTree', False, 'frmReportSelectionMatch', NULL, NULL, True, True, 100, 100)
GO
INSERT INTO ReportGroup (GroupID, Name, GroupIDParent, SortOrder, FromClause, FromClauseDataTable, OptionForm, OptionFormNamespace, OptionalCondition, AllowCustom, UseDistinct, PreviewRows, PreviewRowsChange) VALUES (43, 'Match Play Brackets - Teams', NULL, 30, 'RptMatchTree', False, 'frmReportSelectionMatch', NULL, NULL, True, True, 100, 100)
GO
INSERT INTO ReportGroup (GroupID, Name, GroupIDParent, SortOrder, FromClause, FromClauseDataTable, OptionForm, OptionFormNamespace, OptionalCondition, AllowCustom, UseDistinct, PreviewRows, PreviewRowsChange) VALUES (25, 'Round Robin - Players', NULL, 31, 'vwRptMatch', False, 'frmReportSelectionMatch', NULL, NULL, True, True, 100, 100)
GO
INSERT INTO ReportGroup (GroupID, Name, GroupIDParent, SortOrder, FromClause, FromClauseDataTable, OptionForm, OptionFormNamespace, OptionalCondition, AllowCustom, UseDistinct, PreviewRows, PreviewRowsChange) VALUES (26, 'Round Robin - Teams', NULL, 32, 'vwRptMatch', False, 'frmReportSelectionMatch', NULL, NULL, True, True, 100, 100)
GO
INSERT INTO ReportGroup (GroupID, Name, GroupIDParent, SortOrder, FromClause, FromClauseDataTable, OptionForm, OptionFormNamespace, OptionalCondition, AllowCustom, UseDistinct, PreviewRows, PreviewRowsChange) VALUES (64, 'Round Robin Schedule - Players', NULL, 33, 'vwRptMatch', False, 'frmReportSelectionMatch', NULL, NULL, True, True, 100, 100)
GO
INSERT INTO ReportGroup (GroupID, Name, GroupIDParent, SortOrder, FromClause, FromClauseDataTable, OptionForm, OptionFormNamespace, OptionalCondition, AllowCustom, UseDistinct, PreviewRows, PreviewRowsChange) VALUES (65, 'Round Robin Schedule - Teams', NULL, 34, 'vwRptMatch', False, 'frmReportSelectionMatch', NULL, NULL, True, True, 100, 100)
GO
INSERT INTO ReportGroup (GroupID, Name, GroupIDParent, SortOrder, FromClause, FromClauseDataTable, OptionForm, OptionFormNamespace, OptionalCondition, AllowCustom, UseDistinct, PreviewRows, PreviewRowsChange) VALUES (68, 'Round Robin Standings - Players', NULL, 35, 'vwRptMatch', False, 'frmReportSelectionMatchMultiple', NULL, NULL, True, True, 100, 100)
GO
INSERT INTO ReportGroup (GroupID, Name, GroupIDParent, SortOrder, FromClause, FromClauseDataTable, OptionForm, OptionFormNamespace, OptionalCondition, AllowCustom, UseDistinct, PreviewRows, PreviewRowsChange) VALUES (69, 'Round Robin Standings - Teams', NULL, 36, 'vwRptMatch', False, 'frmReportSelectionMatchMultiple', NULL, NULL, True, True, 100, 100)
GO
INSERT INTO ReportGroup (GroupID, Name, GroupIDParent, SortOrder, FromClause, FromClauseDataTable, OptionForm, OptionFormNamespace, OptionalCondition, AllowCustom, UseDistinct, PreviewRows, PreviewRowsChange) VALUES (102, 'Courses', NULL, 37, 'vwRptCourseTee', False, 'frmReportSelectionCourse', NULL, NULL, True, True, 100, 100)
GO
INSERT INTO ReportGroup (GroupID, Name, GroupIDParent, SortOrder, FromClause, FromClauseDataTable, OptionForm, OptionFormNamespace, OptionalCondition, AllowCustom, UseDistinct, PreviewRows, PreviewRowsChange) VALUES (61, 'Course Statistics', NULL, 38, 'RptCourseStatistics', False, 'frmCourseStatistics', 'GARMEREX.TPP.Plugins.CourseStatistics', 'GARMEREX.TPP.Plugins.CourseStatistics', True, True, 100, 100)
GO
INSERT INTO ReportGroup (GroupID, Name, GroupIDParent, SortOrder, FromClause, FromClauseDataTable, OptionForm, OptionFormNamespace, OptionalCondition, AllowCustom, UseDistinct, PreviewRows, PreviewRowsChange) VALUES (62, 'Course Statistics Flighted', NULL, 39, 'RptCourseStatistics', False, 'frmCourseStatistics', 'GARMEREX.TPP.Plugins.CourseStatistics', 'GARMEREX.TPP.Plugins.CourseStatistics', True, True, 100, 100)
GO
INSERT INTO ReportGroup (GroupID, Name, GroupIDParent, SortOrder, FromClause, FromClauseDataTable, OptionForm, OptionFormNamespace, OptionalCondition, AllowCustom, UseDistinct, PreviewRows, PreviewRowsChange) VALUES (49, 'Merchandise - Players', NULL, 40, 'vwRptScoring', False, 'frmDistributionRun', 'GARMEREX.TPP.Plugins.Merchandise', 'GARMEREX.TPP.Plugins.Merchandise', True, True, 100, 100)
GO
INSERT INTO ReportGroup (GroupID, Name, GroupIDParent, SortOrder, FromClause, FromClauseDataTable, OptionForm, OptionFormNamespace, OptionalCondition, AllowCustom, UseDistinct, PreviewRows, PreviewRowsChange) VALUES (50, 'Merchandise - Players Flighted', NULL, 41, 'vwRptScoring', False, 'frmDistributionRun', 'GARMEREX.TPP.Plugins.Merchandise', 'GARMEREX.TPP.Plugins.Merchandise', True, True, 100, 100)
GO
INSERT INTO ReportGroup (GroupID, Name, GroupIDParent, SortOrder, FromClause, FromClauseDataTable, OptionForm, OptionFormNamespace, OptionalCondition, AllowCustom, UseDistinct, PreviewRows, PreviewRowsChange) VALUES (51, 'Merchandise - Teams', NULL, 42, 'vwRptTeamScoring', False, 'frmDistributionRun', 'GARMEREX.TPP.Plugins.Merchandise', 'GARMEREX.TPP.Plugins.Merchandise', True, True, 100, 100)
GO
INSERT INTO ReportGroup (GroupID, Name, GroupIDParent, SortOrder, FromClause, FromClauseDataTable, OptionForm, OptionFormNamespace, OptionalCondition, AllowCustom, UseDistinct, PreviewRows, PreviewRowsChange) VALUES (52, 'Merchandise - Teams Flighted', NULL, 43, 'vwRptTeamScoring', False, 'frmDistributionRun', 'GARMEREX.TPP.Plugins.Merchandise', 'GARMEREX.TPP.Plugins.Merchandise', True, True, 100, 100)
GO
INSERT INTO ReportGroup (GroupID, Name, GroupIDParent, SortOrder, FromClause, FromClauseDataTable, OptionForm, OptionFormNamespace, OptionalCondition, AllowCustom, UseDistinct, PreviewRows, PreviewRowsChange) VALUES (71, 'Players', 70, 0, 'vwRptScoring', False, 'frmReportSelectionScoresheets', NULL, NULL, True, True, 100, 100)
GO
INSERT INTO ReportGroup (GroupID, Name, GroupIDParent, SortOrder, FromClause, FromClauseDataTable, OptionForm, OptionFormNamespace, OptionalCondition, AllowCustom, UseDistinct, PreviewRows, PreviewRowsChange) VALUES (72, 'Players Flighted', 70, 1, 'vwRptScoring', False, 'frmReportSelectionScoresheets', NULL, NULL, True, True, 100, 100)
GO
INSERT INTO ReportGroup (GroupID, Name, GroupIDParent, SortOrder, FromClause, FromClauseDataTable, OptionForm, OptionFormNamespace, OptionalCondition, AllowCustom, UseDistinct, PreviewRows, PreviewRowsChange) VALUES (73, 'Teams', 70, 2, 'vwRptTeamScoring', False, 'frmReportSelectionScoresheets', NULL, NULL, True, True, 100, 100)
GO
INSERT INTO ReportGroup (GroupID, Name, GroupIDParent, SortOrder, FromClause, FromClauseDataTable, OptionForm, OptionFormNamespace, OptionalCondition, AllowCustom, UseDistinct, PreviewRows, PreviewRowsChange) VALUES (74, 'Teams Flighted', 70, 3, 'vwRptTeamScoring', False, 'frmReportSelectionScoresheets', NULL, NULL, True, True, 100, 100)
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (76, 'Tournament', 'Name', 'Name', True, 'vwRptTournament')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (76, 'Description', 'Description', 'Description', True, 'vwRptTournament')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (76, 'Host', 'TournamentHost', 'TournamentHost', True, 'vwRptTournament')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (76, 'Sponsor', 'Sponsor', 'Sponsor', True, 'vwRptTournament')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (76, 'Players', 'Players', 'Players', True, 'vwRptTournament')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (76, 'Rounds', 'Rounds', 'Rounds', True, 'vwRptTournament')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (28, 'Last Name', 'LastName', 'LastName', True, 'vwRptPlayer')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (28, 'First Name', 'FirstName', 'FirstName', True, 'vwRptPlayer')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (28, 'Gender', 'Gender', 'Gender', True, 'vwRptPlayer')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (28, 'GARMEREX Number', 'GARMEREXNumber', 'GARMEREXNumber', True, 'vwRptPlayer')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (28, 'Club', 'ClubName', 'ClubName', True, 'vwRptPlayer')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (28, 'Member', 'Member', 'Member', True, 'vwRptPlayer')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (27, 'Last Name', 'LastName', 'LastName', True, 'vwRptTournamentPlayer')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (27, 'First Name', 'FirstName', 'FirstName', True, 'vwRptTournamentPlayer')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (27, 'Entry Number', 'EntryNumber', 'EntryNumber', True, 'vwRptTournamentPlayer')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (27, 'Handicap Index', 'HandicapIndex', 'HandicapIndex', True, 'vwRptTournamentPlayer')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (27, 'Club', 'ClubName', 'ClubName', True, 'vwRptTournamentPlayer')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (27, 'Gender', 'Gender', 'Gender', True, 'vwRptTournamentPlayer')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (27, 'Paid', 'Paid', 'Paid', True, 'vwRptTournamentPlayer')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (7, 'Flight Group', 'FlightGroupName', 'FlightGroupName', True, 'vwRptFlight')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (7, 'Flight', 'FlightName', 'FlightName', True, 'vwRptFlight')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (7, 'Flight Number', 'FlightNumber', 'FlightNumber', True, 'vwRptFlight')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (7, 'Position', 'Position', 'Position', True, 'vwRptFlight')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (7, 'Name', 'Name', 'Name', True, 'vwRptFlight')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (7, 'Handicap Index', 'HandicapIndex', 'HandicapIndex', True, 'vwRptFlight')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (8, 'Flight Group', 'FlightGroupName', 'FlightGroupName', True, 'vwRptFlight')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (8, 'Flight', 'FlightName', 'FlightName', True, 'vwRptFlight')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (8, 'Flight Number', 'FlightNumber', 'FlightNumber', True, 'vwRptFlight')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (8, 'Position', 'Position', 'Position', True, 'vwRptFlight')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (8, 'Name', 'Name', 'Name', True, 'vwRptFlight')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (8, 'Handicap Index', 'HandicapIndex', 'HandicapIndex', True, 'vwRptFlight')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (9, 'Team Group', 'TeamGroupName', 'TeamGroupName', True, 'vwRptTeam')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (9, 'Team', 'TeamName', 'TeamName', True, 'vwRptTeam')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (9, 'Team Number', 'TeamNumber', 'TeamNumber', True, 'vwRptTeam')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (9, 'Position', 'Position', 'Position', True, 'vwRptTeam')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (9, 'Last Name', 'LastName', 'LastName', True, 'vwRptTeam')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (9, 'First Name', 'FirstName', 'FirstName', True, 'vwRptTeam')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (9, 'Handicap Index', 'HandicapIndex', 'HandicapIndex', True, 'vwRptTeam')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (9, 'Captain', 'Captain', 'Captain', True, 'vwRptTeam')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (10, 'Round', 'Round', 'Round', True, 'vwRptPairing')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (10, 'Course', 'CourseName', 'CourseName', True, 'vwRptPairing')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (10, 'Tee Time', 'TeeTime', 'TeeTimeSort', True, 'vwRptPairing')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (10, 'Tee', 'Tee', 'Tee', True, 'vwRptPairing')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (10, 'Group', 'GroupNumber', 'GroupNumber', True, 'vwRptPairing')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (10, 'Position', 'Position', 'Position', True, 'vwRptPairing')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (10, 'Name', 'Name', 'Name', True, 'vwRptPairing')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (10, 'Handicap Index', 'HandicapIndex', 'HandicapIndex', True, 'vwRptPairing')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (10, 'Course Handicap', 'CourseHandicap', 'CourseHandicap', True, 'vwRptPairing')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (13, 'Round', 'Round', 'Round', True, 'vwRptPairing')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (13, 'Course', 'CourseName', 'CourseName', True, 'vwRptPairing')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (13, 'Tee Time', 'TeeTime', 'TeeTimeSort', True, 'vwRptPairing')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (13, 'Tee', 'Tee', 'Tee', True, 'vwRptPairing')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (13, 'Group', 'GroupNumber', 'GroupNumber', True, 'vwRptPairing')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (13, 'Position', 'Position', 'Position', True, 'vwRptPairing')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (13, 'Name', 'Name', 'Name', True, 'vwRptPairing')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (13, 'Handicap Index', 'HandicapIndex', 'HandicapIndex', True, 'vwRptPairing')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (13, 'Course Handicap', 'CourseHandicap', 'CourseHandicap', True, 'vwRptPairing')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (39, 'Round', 'Round', 'Round', True, 'vwRptPairing')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (39, 'Course', 'CourseName', 'CourseName', True, 'vwRptPairing')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (39, 'Tee Time', 'TeeTime', 'TeeTimeSort', True, 'vwRptPairing')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (39, 'Tee', 'Tee', 'Tee', True, 'vwRptPairing')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (39, 'Group', 'GroupNumber', 'GroupNumber', True, 'vwRptPairing')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (39, 'Position', 'Position', 'Position', True, 'vwRptPairing')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (39, 'Name', 'Name', 'Name', True, 'vwRptPairing')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (39, 'Handicap Index', 'HandicapIndex', 'HandicapIndex', True, 'vwRptPairing')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (39, 'Course Handicap', 'CourseHandicap', 'CourseHandicap', True, 'vwRptPairing')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (75, 'Round', 'Round', 'Round', True, 'vwRptPairing')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (75, 'Course', 'CourseName', 'CourseName', True, 'vwRptPairing')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (75, 'Tee Time', 'TeeTime', 'TeeTimeSort', True, 'vwRptPairing')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (75, 'Tee', 'Tee', 'Tee', True, 'vwRptPairing')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (75, 'Group', 'GroupNumber', 'GroupNumber', True, 'vwRptPairing')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (75, 'Position', 'Position', 'Position', True, 'vwRptPairing')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (75, 'Name', 'Name', 'Name', True, 'vwRptPairing')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (75, 'Handicap Index', 'HandicapIndex', 'HandicapIndex', True, 'vwRptPairing')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (75, 'Course Handicap', 'CourseHandicap', 'CourseHandicap', True, 'vwRptPairing')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (15, 'Round', 'Round', 'Round', True, 'vwRptScoring')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (15, 'Last Name', 'LastName', 'LastName', True, 'vwRptScoring')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (15, 'First Name', 'FirstName', 'FirstName', True, 'vwRptScoring')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (15, 'Handicap Index', 'HandicapIndex', 'HandicapIndex', True, 'vwRptScoring')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (15, 'Course Handicap', 'CourseHandicap', 'CourseHandicap', True, 'vwRptScoring')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (15, 'Gross Score', 'GrossScore', 'GrossScore', True, 'vwRptScoring')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (15, 'Net Score', 'NetScore', 'NetScore', True, 'vwRptScoring')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (15, 'Flight', 'FlightName', 'FlightName', True, 'vwRptScoring')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (15, 'Team', 'TeamName', 'TeamName', True, 'vwRptScoring')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (15, 'Gross Position', 'Rank', 'RankNumeric', False, 'PlayerGross')
GO
INSERT INTO ReportGroupJoin (GroupID, DataTable, JoinType, SourceField, SourceFieldDB, DataTableField, Position) VALUES (15, 'PlayerGross', 1, 'TournamentPlayerID', True, 'TournamentPlayerID', 0)
GO
INSERT INTO ReportGroupJoin (GroupID, DataTable, JoinType, SourceField, SourceFieldDB, DataTableField, Position) VALUES (15, 'PlayerGross', 1, 'TournamentRoundID', True, 'TournamentRoundID', 1)
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (15, 'Net Position', 'Rank', 'RankNumeric', False, 'PlayerNet')
GO
INSERT INTO ReportGroupJoin (GroupID, DataTable, JoinType, SourceField, SourceFieldDB, DataTableField, Position) VALUES (15, 'PlayerNet', 1, 'TournamentPlayerID', True, 'TournamentPlayerID', 0)
GO
INSERT INTO ReportGroupJoin (GroupID, DataTable, JoinType, SourceField, SourceFieldDB, DataTableField, Position) VALUES (15, 'PlayerNet', 1, 'TournamentRoundID', True, 'TournamentRoundID', 1)
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (32, 'Round', 'Round', 'Round', True, 'vwRptScoring')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (32, 'Last Name', 'LastName', 'LastName', True, 'vwRptScoring')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (32, 'First Name', 'FirstName', 'FirstName', True, 'vwRptScoring')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (32, 'Handicap Index', 'HandicapIndex', 'HandicapIndex', True, 'vwRptScoring')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (32, 'Course Handicap', 'CourseHandicap', 'CourseHandicap', True, 'vwRptScoring')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (32, 'Gross Score', 'GrossScore', 'GrossScore', True, 'vwRptScoring')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (32, 'Net Score', 'NetScore', 'NetScore', True, 'vwRptScoring')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (32, 'Flight', 'FlightName', 'FlightName', True, 'vwRptScoring')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (32, 'Team', 'TeamName', 'TeamName', True, 'vwRptScoring')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (30, 'Round', 'Round', 'Round', True, 'vwRptScoring')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (30, 'Last Name', 'LastName', 'LastName', True, 'vwRptScoring')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (30, 'First Name', 'FirstName', 'FirstName', True, 'vwRptScoring')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (30, 'Handicap Index', 'HandicapIndex', 'HandicapIndex', True, 'vwRptScoring')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (30, 'Course Handicap', 'CourseHandicap', 'CourseHandicap', True, 'vwRptScoring')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (30, 'Gross Score', 'GrossScore', 'GrossScore', True, 'vwRptScoring')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (30, 'Net Score', 'NetScore', 'NetScore', True, 'vwRptScoring')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (30, 'Flight', 'FlightName', 'FlightName', True, 'vwRptScoring')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (30, 'Team', 'TeamName', 'TeamName', True, 'vwRptScoring')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (34, 'Round', 'Round', 'Round', True, 'vwRptScoring')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (34, 'Last Name', 'LastName', 'LastName', True, 'vwRptScoring')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (34, 'First Name', 'FirstName', 'FirstName', True, 'vwRptScoring')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (34, 'Handicap Index', 'HandicapIndex', 'HandicapIndex', True, 'vwRptScoring')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (34, 'Course Handicap', 'CourseHandicap', 'CourseHandicap', True, 'vwRptScoring')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (34, 'Gross Score', 'GrossScore', 'GrossScore', True, 'vwRptScoring')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (34, 'Net Score', 'NetScore', 'NetScore', True, 'vwRptScoring')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (34, 'Flight', 'FlightName', 'FlightName', True, 'vwRptScoring')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (34, 'Team', 'TeamName', 'TeamName', True, 'vwRptScoring')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (16, 'Round', 'Round', 'Round', True, 'vwRptTeamScoring')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (16, 'Team', 'TeamName', 'TeamName', True, 'vwRptTeamScoring')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (16, 'Team Number', 'TeamNumber', 'TeamNumber', True, 'vwRptTeamScoring')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (16, 'Gross Score', 'GrossScore', 'GrossScore', True, 'vwRptTeamScoring')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (16, 'Net Score', 'NetScore', 'NetScore', True, 'vwRptTeamScoring')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (16, 'Flight', 'FlightName', 'FlightName', True, 'vwRptTeamScoring')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (33, 'Round', 'Round', 'Round', True, 'vwRptTeamScoring')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (33, 'Team', 'TeamName', 'TeamName', True, 'vwRptTeamScoring')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (33, 'Team Number', 'TeamNumber', 'TeamNumber', True, 'vwRptTeamScoring')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (33, 'Gross Score', 'GrossScore', 'GrossScore', True, 'vwRptTeamScoring')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (33, 'Net Score', 'NetScore', 'NetScore', True, 'vwRptTeamScoring')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (33, 'Flight', 'FlightName', 'FlightName', True, 'vwRptTeamScoring')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (31, 'Round', 'Round', 'Round', True, 'vwRptTeamScoring')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (31, 'Team', 'TeamName', 'TeamName', True, 'vwRptTeamScoring')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (31, 'Team Number', 'TeamNumber', 'TeamNumber', True, 'vwRptTeamScoring')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (31, 'Gross Score', 'GrossScore', 'GrossScore', True, 'vwRptTeamScoring')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (31, 'Net Score', 'NetScore', 'NetScore', True, 'vwRptTeamScoring')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (31, 'Flight', 'FlightName', 'FlightName', True, 'vwRptTeamScoring')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (35, 'Round', 'Round', 'Round', True, 'vwRptTeamScoring')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (35, 'Team', 'TeamName', 'TeamName', True, 'vwRptTeamScoring')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (35, 'Team Number', 'TeamNumber', 'TeamNumber', True, 'vwRptTeamScoring')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (35, 'Gross Score', 'GrossScore', 'GrossScore', True, 'vwRptTeamScoring')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (35, 'Net Score', 'NetScore', 'NetScore', True, 'vwRptTeamScoring')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (35, 'Flight', 'FlightName', 'FlightName', True, 'vwRptTeamScoring')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (44, 'Round', 'Round', 'Round', True, 'vwRptScoring')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (44, 'Last Name', 'LastName', 'LastName', True, 'vwRptScoring')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (44, 'First Name', 'FirstName', 'FirstName', True, 'vwRptScoring')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (44, 'Handicap Index', 'HandicapIndex', 'HandicapIndex', True, 'vwRptScoring')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (44, 'Course Handicap', 'CourseHandicap', 'CourseHandicap', True, 'vwRptScoring')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (44, 'Gross Score', 'GrossScore', 'GrossScore', True, 'vwRptScoring')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (44, 'Net Score', 'NetScore', 'NetScore', True, 'vwRptScoring')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (44, 'Flight', 'FlightName', 'FlightName', True, 'vwRptScoring')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (44, 'Team', 'TeamName', 'TeamName', True, 'vwRptScoring')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (45, 'Round', 'Round', 'Round', True, 'vwRptScoring')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (45, 'Last Name', 'LastName', 'LastName', True, 'vwRptScoring')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (45, 'First Name', 'FirstName', 'FirstName', True, 'vwRptScoring')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (45, 'Handicap Index', 'HandicapIndex', 'HandicapIndex', True, 'vwRptScoring')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (45, 'Course Handicap', 'CourseHandicap', 'CourseHandicap', True, 'vwRptScoring')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (45, 'Gross Score', 'GrossScore', 'GrossScore', True, 'vwRptScoring')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (45, 'Net Score', 'NetScore', 'NetScore', True, 'vwRptScoring')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (45, 'Flight', 'FlightName', 'FlightName', True, 'vwRptScoring')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (45, 'Team', 'TeamName', 'TeamName', True, 'vwRptScoring')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (46, 'Round', 'Round', 'Round', True, 'vwRptTeamScoring')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (46, 'Team', 'TeamName', 'TeamName', True, 'vwRptTeamScoring')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (46, 'Team Number', 'TeamNumber', 'TeamNumber', True, 'vwRptTeamScoring')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (46, 'Gross Score', 'GrossScore', 'GrossScore', True, 'vwRptTeamScoring')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (46, 'Net Score', 'NetScore', 'NetScore', True, 'vwRptTeamScoring')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (46, 'Flight', 'FlightName', 'FlightName', True, 'vwRptTeamScoring')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (47, 'Round', 'Round', 'Round', True, 'vwRptTeamScoring')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (47, 'Team', 'TeamName', 'TeamName', True, 'vwRptTeamScoring')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (47, 'Team Number', 'TeamNumber', 'TeamNumber', True, 'vwRptTeamScoring')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (47, 'Gross Score', 'GrossScore', 'GrossScore', True, 'vwRptTeamScoring')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (47, 'Net Score', 'NetScore', 'NetScore', True, 'vwRptTeamScoring')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (47, 'Flight', 'FlightName', 'FlightName', True, 'vwRptTeamScoring')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (40, 'Round', 'Round', 'Round', True, 'vwRptScoring')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (40, 'Last Name', 'LastName', 'LastName', True, 'vwRptScoring')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (40, 'First Name', 'FirstName', 'FirstName', True, 'vwRptScoring')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (40, 'Handicap Index', 'HandicapIndex', 'HandicapIndex', True, 'vwRptScoring')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (40, 'Course Handicap', 'CourseHandicap', 'CourseHandicap', True, 'vwRptScoring')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (40, 'Gross Score', 'GrossScore', 'GrossScore', True, 'vwRptScoring')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (40, 'Net Score', 'NetScore', 'NetScore', True, 'vwRptScoring')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (40, 'Flight', 'FlightName', 'FlightName', True, 'vwRptScoring')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (40, 'Team', 'TeamName', 'TeamName', True, 'vwRptScoring')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (41, 'Round', 'Round', 'Round', True, 'vwRptTeamScoring')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (41, 'Team', 'TeamName', 'TeamName', True, 'vwRptTeamScoring')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (41, 'Team Number', 'TeamNumber', 'TeamNumber', True, 'vwRptTeamScoring')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (41, 'Gross Score', 'GrossScore', 'GrossScore', True, 'vwRptTeamScoring')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (41, 'Net Score', 'NetScore', 'NetScore', True, 'vwRptTeamScoring')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (41, 'Flight', 'FlightName', 'FlightName', True, 'vwRptTeamScoring')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (60, 'Round', 'Round', 'Round', True, 'vwRptScoring')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (60, 'Last Name', 'LastName', 'LastName', True, 'vwRptScoring')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (60, 'First Name', 'FirstName', 'FirstName', True, 'vwRptScoring')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (60, 'Handicap Index', 'HandicapIndex', 'HandicapIndex', True, 'vwRptScoring')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (60, 'Course Handicap', 'CourseHandicap', 'CourseHandicap', True, 'vwRptScoring')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (60, 'Gross Score', 'GrossScore', 'GrossScore', True, 'vwRptScoring')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (60, 'Net Score', 'NetScore', 'NetScore', True, 'vwRptScoring')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (60, 'Flight', 'FlightName', 'FlightName', True, 'vwRptScoring')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (60, 'Team', 'TeamName', 'TeamName', True, 'vwRptScoring')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (63, 'Round', 'Round', 'Round', True, 'vwRptScoring')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (63, 'Last Name', 'LastName', 'LastName', True, 'vwRptScoring')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (63, 'First Name', 'FirstName', 'FirstName', True, 'vwRptScoring')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (63, 'Handicap Index', 'HandicapIndex', 'HandicapIndex', True, 'vwRptScoring')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (63, 'Course Handicap', 'CourseHandicap', 'CourseHandicap', True, 'vwRptScoring')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (63, 'Gross Score', 'GrossScore', 'GrossScore', True, 'vwRptScoring')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (63, 'Net Score', 'NetScore', 'NetScore', True, 'vwRptScoring')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (63, 'Flight', 'FlightName', 'FlightName', True, 'vwRptScoring')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (63, 'Team', 'TeamName', 'TeamName', True, 'vwRptScoring')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (17, 'Match Group', 'MatchGroupName', 'MatchGroupName', True, 'vwRptMatch')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (17, 'Round', 'Round', 'Round', True, 'vwRptMatch')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (17, 'Match Number', 'MatchNumber', 'MatchNumber', True, 'vwRptMatch')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (17, 'Side A', 'AName', 'AName', True, 'vwRptMatch')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (17, 'Side B', 'BName', 'BName', True, 'vwRptMatch')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (17, 'Result', 'Result', 'Result', True, 'vwRptMatch')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (19, 'Match Group', 'MatchGroupName', 'MatchGroupName', True, 'vwRptMatch')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (19, 'Round', 'Round', 'Round', True, 'vwRptMatch')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (19, 'Match Number', 'MatchNumber', 'MatchNumber', True, 'vwRptMatch')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (19, 'Side A', 'AName', 'AName', True, 'vwRptMatch')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (19, 'Side B', 'BName', 'BName', True, 'vwRptMatch')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (19, 'Result', 'Result', 'Result', True, 'vwRptMatch')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (42, 'Match Group', 'MatchGroupName', 'MatchGroupName', True, 'RptMatchTree')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (42, 'Round', 'Round', 'Round', True, 'RptMatchTree')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (42, 'Match Number', 'MatchNumber', 'MatchNumber', True, 'RptMatchTree')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (42, 'Side A', 'AName', 'AName', True, 'RptMatchTree')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (42, 'Side B', 'BName', 'BName', True, 'RptMatchTree')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (42, 'Result', 'Result', 'Result', True, 'RptMatchTree')
GO
INSERT INTO ReportGroupParameter (GroupID, ParameterName, StringDataType, Position) VALUES (42, 'MatchGroupID', False, 0)
GO
INSERT INTO ReportGroupParameter (GroupID, ParameterName, StringDataType, Position) VALUES (42, 'TournamentID', False, 1)
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (43, 'Match Group', 'MatchGroupName', 'MatchGroupName', True, 'RptMatchTree')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (43, 'Round', 'Round', 'Round', True, 'RptMatchTree')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (43, 'Match Number', 'MatchNumber', 'MatchNumber', True, 'RptMatchTree')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (43, 'Side A', 'AName', 'AName', True, 'RptMatchTree')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (43, 'Side B', 'BName', 'BName', True, 'RptMatchTree')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (43, 'Result', 'Result', 'Result', True, 'RptMatchTree')
GO
INSERT INTO ReportGroupParameter (GroupID, ParameterName, StringDataType, Position) VALUES (43, 'MatchGroupID', False, 0)
GO
INSERT INTO ReportGroupParameter (GroupID, ParameterName, StringDataType, Position) VALUES (43, 'TournamentID', False, 1)
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (25, 'Match Group', 'MatchGroupName', 'MatchGroupName', True, 'vwRptMatch')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (25, 'Round', 'Round', 'Round', True, 'vwRptMatch')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (25, 'Match Number', 'MatchNumber', 'MatchNumber', True, 'vwRptMatch')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (25, 'Side A', 'AName', 'AName', True, 'vwRptMatch')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (25, 'Side B', 'BName', 'BName', True, 'vwRptMatch')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (25, 'Result', 'Result', 'Result', True, 'vwRptMatch')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (26, 'Match Group', 'MatchGroupName', 'MatchGroupName', True, 'vwRptMatch')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (26, 'Round', 'Round', 'Round', True, 'vwRptMatch')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (26, 'Match Number', 'MatchNumber', 'MatchNumber', True, 'vwRptMatch')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (26, 'Side A', 'AName', 'AName', True, 'vwRptMatch')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (26, 'Side B', 'BName', 'BName', True, 'vwRptMatch')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (26, 'Result', 'Result', 'Result', True, 'vwRptMatch')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (64, 'Match Group', 'MatchGroupName', 'MatchGroupName', True, 'vwRptMatch')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (64, 'Round', 'Round', 'Round', True, 'vwRptMatch')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (64, 'Match Number', 'MatchNumber', 'MatchNumber', True, 'vwRptMatch')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (64, 'Side A', 'AName', 'AName', True, 'vwRptMatch')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (64, 'Side B', 'BName', 'BName', True, 'vwRptMatch')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (64, 'Result', 'Result', 'Result', True, 'vwRptMatch')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (65, 'Match Group', 'MatchGroupName', 'MatchGroupName', True, 'vwRptMatch')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (65, 'Round', 'Round', 'Round', True, 'vwRptMatch')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (65, 'Match Number', 'MatchNumber', 'MatchNumber', True, 'vwRptMatch')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (65, 'Side A', 'AName', 'AName', True, 'vwRptMatch')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (65, 'Side B', 'BName', 'BName', True, 'vwRptMatch')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (65, 'Result', 'Result', 'Result', True, 'vwRptMatch')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (68, 'Match Group', 'MatchGroupName', 'MatchGroupName', True, 'vwRptMatch')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (68, 'Round', 'Round', 'Round', True, 'vwRptMatch')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (68, 'Match Number', 'MatchNumber', 'MatchNumber', True, 'vwRptMatch')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (68, 'Side A', 'AName', 'AName', True, 'vwRptMatch')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (68, 'Side B', 'BName', 'BName', True, 'vwRptMatch')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (68, 'Result', 'Result', 'Result', True, 'vwRptMatch')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (69, 'Match Group', 'MatchGroupName', 'MatchGroupName', True, 'vwRptMatch')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (69, 'Round', 'Round', 'Round', True, 'vwRptMatch')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (69, 'Match Number', 'MatchNumber', 'MatchNumber', True, 'vwRptMatch')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (69, 'Side A', 'AName', 'AName', True, 'vwRptMatch')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (69, 'Side B', 'BName', 'BName', True, 'vwRptMatch')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (69, 'Result', 'Result', 'Result', True, 'vwRptMatch')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (102, 'Club', 'ClubName', 'ClubName', True, 'vwRptCourseTee')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (102, 'Course', 'CourseName', 'CourseName', True, 'vwRptCourseTee')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (102, 'Tee', 'TeeName', 'TeeName', True, 'vwRptCourseTee')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (102, 'Gender', 'Gender', 'Gender', True, 'vwRptCourseTee')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (102, 'Rating', 'Rating18', 'Rating18', True, 'vwRptCourseTee')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (102, 'Slope', 'Slope18', 'Slope18', True, 'vwRptCourseTee')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (102, 'Hole', 'Hole', 'Hole', True, 'vwRptCourseTee')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (102, 'Par', 'Par', 'Par', True, 'vwRptCourseTee')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (102, 'Length', 'Length', 'Length', True, 'vwRptCourseTee')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (102, 'Handicap', 'Handicap', 'Handicap', True, 'vwRptCourseTee')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (61, 'Course', 'CourseName', 'CourseName', True, 'RptCourseStatistics')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (61, 'Hole', 'Hole', 'Hole', True, 'RptCourseStatistics')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (61, 'Par', 'Par', 'Par', True, 'RptCourseStatistics')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (61, 'Scores', 'Scores', 'Scores', True, 'RptCourseStatistics')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (61, 'Average', 'Average', 'Average', True, 'RptCourseStatistics')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (61, 'Eagles', 'Eagles', 'Eagles', True, 'RptCourseStatistics')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (61, 'Birdies', 'Birdies', 'Birdies', True, 'RptCourseStatistics')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (61, 'Pars', 'Pars', 'Pars', True, 'RptCourseStatistics')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (61, 'Bogeys', 'Bogeys', 'Bogeys', True, 'RptCourseStatistics')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (61, 'Others', 'Others', 'Others', True, 'RptCourseStatistics')
GO
INSERT INTO ReportGroupParameter (GroupID, ParameterName, StringDataType, Position) VALUES (61, 'TournamentID', False, 0)
GO
INSERT INTO ReportGroupParameter (GroupID, ParameterName, StringDataType, Position) VALUES (61, 'Rounds', True, 1)
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (62, 'Course', 'CourseName', 'CourseName', True, 'RptCourseStatistics')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (62, 'Hole', 'Hole', 'Hole', True, 'RptCourseStatistics')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (62, 'Par', 'Par', 'Par', True, 'RptCourseStatistics')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (62, 'Scores', 'Scores', 'Scores', True, 'RptCourseStatistics')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (62, 'Average', 'Average', 'Average', True, 'RptCourseStatistics')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (62, 'Eagles', 'Eagles', 'Eagles', True, 'RptCourseStatistics')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (62, 'Birdies', 'Birdies', 'Birdies', True, 'RptCourseStatistics')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (62, 'Pars', 'Pars', 'Pars', True, 'RptCourseStatistics')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (62, 'Bogeys', 'Bogeys', 'Bogeys', True, 'RptCourseStatistics')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (62, 'Others', 'Others', 'Others', True, 'RptCourseStatistics')
GO
INSERT INTO ReportGroupParameter (GroupID, ParameterName, StringDataType, Position) VALUES (62, 'TournamentID', False, 0)
GO
INSERT INTO ReportGroupParameter (GroupID, ParameterName, StringDataType, Position) VALUES (62, 'Rounds', True, 1)
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (49, 'Round', 'Round', 'Round', True, 'vwRptScoring')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (49, 'Last Name', 'LastName', 'LastName', True, 'vwRptScoring')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (49, 'First Name', 'FirstName', 'FirstName', True, 'vwRptScoring')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (49, 'Handicap Index', 'HandicapIndex', 'HandicapIndex', True, 'vwRptScoring')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (49, 'Course Handicap', 'CourseHandicap', 'CourseHandicap', True, 'vwRptScoring')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (49, 'Gross Score', 'GrossScore', 'GrossScore', True, 'vwRptScoring')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (49, 'Net Score', 'NetScore', 'NetScore', True, 'vwRptScoring')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (49, 'Flight', 'FlightName', 'FlightName', True, 'vwRptScoring')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (49, 'Team', 'TeamName', 'TeamName', True, 'vwRptScoring')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (50, 'Round', 'Round', 'Round', True, 'vwRptScoring')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (50, 'Last Name', 'LastName', 'LastName', True, 'vwRptScoring')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (50, 'First Name', 'FirstName', 'FirstName', True, 'vwRptScoring')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (50, 'Handicap Index', 'HandicapIndex', 'HandicapIndex', True, 'vwRptScoring')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (50, 'Course Handicap', 'CourseHandicap', 'CourseHandicap', True, 'vwRptScoring')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (50, 'Gross Score', 'GrossScore', 'GrossScore', True, 'vwRptScoring')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (50, 'Net Score', 'NetScore', 'NetScore', True, 'vwRptScoring')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (50, 'Flight', 'FlightName', 'FlightName', True, 'vwRptScoring')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (50, 'Team', 'TeamName', 'TeamName', True, 'vwRptScoring')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (51, 'Round', 'Round', 'Round', True, 'vwRptTeamScoring')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (51, 'Team', 'TeamName', 'TeamName', True, 'vwRptTeamScoring')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (51, 'Team Number', 'TeamNumber', 'TeamNumber', True, 'vwRptTeamScoring')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (51, 'Gross Score', 'GrossScore', 'GrossScore', True, 'vwRptTeamScoring')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (51, 'Net Score', 'NetScore', 'NetScore', True, 'vwRptTeamScoring')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (51, 'Flight', 'FlightName', 'FlightName', True, 'vwRptTeamScoring')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (52, 'Round', 'Round', 'Round', True, 'vwRptTeamScoring')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (52, 'Team', 'TeamName', 'TeamName', True, 'vwRptTeamScoring')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (52, 'Team Number', 'TeamNumber', 'TeamNumber', True, 'vwRptTeamScoring')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (52, 'Gross Score', 'GrossScore', 'GrossScore', True, 'vwRptTeamScoring')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (52, 'Net Score', 'NetScore', 'NetScore', True, 'vwRptTeamScoring')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (52, 'Flight', 'FlightName', 'FlightName', True, 'vwRptTeamScoring')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (71, 'Round', 'Round', 'Round', True, 'vwRptScoring')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (71, 'Last Name', 'LastName', 'LastName', True, 'vwRptScoring')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (71, 'First Name', 'FirstName', 'FirstName', True, 'vwRptScoring')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (71, 'Handicap Index', 'HandicapIndex', 'HandicapIndex', True, 'vwRptScoring')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (71, 'Course Handicap', 'CourseHandicap', 'CourseHandicap', True, 'vwRptScoring')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (71, 'Gross Score', 'GrossScore', 'GrossScore', True, 'vwRptScoring')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (71, 'Net Score', 'NetScore', 'NetScore', True, 'vwRptScoring')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (71, 'Flight', 'FlightName', 'FlightName', True, 'vwRptScoring')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (71, 'Team', 'TeamName', 'TeamName', True, 'vwRptScoring')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (72, 'Round', 'Round', 'Round', True, 'vwRptScoring')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (72, 'Last Name', 'LastName', 'LastName', True, 'vwRptScoring')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (72, 'First Name', 'FirstName', 'FirstName', True, 'vwRptScoring')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (72, 'Handicap Index', 'HandicapIndex', 'HandicapIndex', True, 'vwRptScoring')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (72, 'Course Handicap', 'CourseHandicap', 'CourseHandicap', True, 'vwRptScoring')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (72, 'Gross Score', 'GrossScore', 'GrossScore', True, 'vwRptScoring')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (72, 'Net Score', 'NetScore', 'NetScore', True, 'vwRptScoring')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (72, 'Flight', 'FlightName', 'FlightName', True, 'vwRptScoring')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (72, 'Team', 'TeamName', 'TeamName', True, 'vwRptScoring')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (73, 'Round', 'Round', 'Round', True, 'vwRptTeamScoring')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (73, 'Team', 'TeamName', 'TeamName', True, 'vwRptTeamScoring')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (73, 'Team Number', 'TeamNumber', 'TeamNumber', True, 'vwRptTeamScoring')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (73, 'Gross Score', 'GrossScore', 'GrossScore', True, 'vwRptTeamScoring')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (73, 'Net Score', 'NetScore', 'NetScore', True, 'vwRptTeamScoring')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (73, 'Flight', 'FlightName', 'FlightName', True, 'vwRptTeamScoring')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (74, 'Round', 'Round', 'Round', True, 'vwRptTeamScoring')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (74, 'Team', 'TeamName', 'TeamName', True, 'vwRptTeamScoring')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (74, 'Team Number', 'TeamNumber', 'TeamNumber', True, 'vwRptTeamScoring')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (74, 'Gross Score', 'GrossScore', 'GrossScore', True, 'vwRptTeamScoring')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (74, 'Net Score', 'NetScore', 'NetScore', True, 'vwRptTeamScoring')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (74, 'Flight', 'FlightName', 'FlightName', True, 'vwRptTeamScoring')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (61, 'Rounds Played', 'RoundDescription', 'RoundDescription', False, 'CourseStatisticsRoundDescription')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (61, 'Dates', 'RoundDates', 'RoundDates', False, 'CourseStatisticsRoundDescription')
GO
INSERT INTO ReportGroupJoin (GroupID, DataTable, JoinType, SourceField, SourceFieldDB, DataTableField, Position) VALUES (61, 'CourseStatisticsRoundDescription', 2, 'TournamentID', True, 'TournamentID', 0)
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (62, 'Rounds Played', 'RoundDescription', 'RoundDescription', False, 'CourseStatisticsRoundDescription')
GO
INSERT INTO AvailableFields (GroupID, Name, [Column], Sort, [Database], DataTable) VALUES (62, 'Dates', 'RoundDates', 'RoundDates', False, 'CourseStatisticsRoundDescription')
GO
INSERT INTO ReportGroupJoin (GroupID, DataTable, JoinType, SourceField, SourceFieldDB, DataTableField, Position) VALUES (62, 'CourseStatisticsRoundDescription', 2, 'TournamentID', True, 'TournamentID', 0)
GO
INSERT INTO Report (GroupID, Name, OptionForm, [ReadOnly], Landscape, MarginLeft, MarginRight, MarginTop, MarginBottom, Static, OptionFormNamespace, OptionalCondition) VALUES (102, 'Hole Locations', 'frmReportSelectionHoleLocation', True, False, 0.5, 0.5, 0.5, 0.5, True, NULL, NULL)
GO
INSERT INTO Report (GroupID, Name, OptionForm, [ReadOnly], Landscape, MarginLeft, MarginRight, MarginTop, MarginBottom, Static, OptionFormNamespace, OptionalCondition) VALUES (25, 'Round Robin Pairings', 'frmReportSelectionRoundRobin', True, False, 0.5, 0.5, 0.5, 0.5, True, NULL, NULL)
GO
INSERT INTO Report (GroupID, Name, OptionForm, [ReadOnly], Landscape, MarginLeft, MarginRight, MarginTop, MarginBottom, Static, OptionFormNamespace, OptionalCondition) VALUES (26, 'Round Robin Pairings', 'frmReportSelectionRoundRobin', True, False, 0.5, 0.5, 0.5, 0.5, True, NULL, NULL)
GO
INSERT INTO Report (GroupID, Name, OptionForm, [ReadOnly], Landscape, MarginLeft, MarginRight, MarginTop, MarginBottom, Static, OptionFormNamespace, OptionalCondition) VALUES (13, 'Two Round Pairings with Alphabetical Directory', 'frmPairingSlick', True, False, 0.5, 0.5, 0.5, 0.5, True, 'GARMEREX.TPP.Plugins.PairingSlick', 'GARMEREX.TPP.Plugins.PairingSlick')
GO
