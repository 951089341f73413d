-- The report database template (Reports_Template.mdb), in Jet SQL, one statement a batch, batches
-- split by GO lines. Tables hold the report definitions that 048 reads and writes; each procedure
-- is a saved parameter query that 048 runs by name, its parameters in the order the code adds them
-- (Jet binds them by position). Deleting a report or section removes what hangs on it.
CREATE TABLE Version (Version LONG NOT NULL)
GO
INSERT INTO Version (Version) VALUES (1)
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
