Imports DataDynamics.ActiveReports

''' <summary>
''' Class representing a text field
''' </summary>
<Serializable()> _
Partial Public MustInherit Class CFieldText
    Inherits CField

#Region " Enums "

#End Region

#Region " Member Variables "

    Private m_nTextAlign As ReportTextAlignment
    Private m_nVerticalAlign As ReportVerticalAlignment
    Private m_objFont As Font
    Private m_bWordWrap As Boolean
    Private m_bCanGrow As Boolean
    Private m_bCanShrink As Boolean
    ''' <summary>
    ''' SizeF is a structure, so the Width and Height setters change it in place only because this
    ''' is a field; read through a property, the assignment would target a copy.
    ''' </summary>
    Private m_objSize As SizeF
    Private m_objBackColor As Color
    Private m_bMultiLine As Boolean
    Private m_objForeColor As Color
    Private m_objLeftColor As Color
    Private m_objTopColor As Color
    Private m_objRightColor As Color
    Private m_objBottomColor As Color
    Private m_nLeftStyle As ReportBorderStyle
    Private m_nTopStyle As ReportBorderStyle
    Private m_nRightStyle As ReportBorderStyle
    Private m_nBottomStyle As ReportBorderStyle

#End Region

#Region " Constructors "

    ''' <summary>
    ''' A new text field takes the defaults that its properties declare, with the font from
    ''' CreateFont until the inheriting class sets its own.
    ''' </summary>
    Protected Sub New(ByVal Section As CSection)
        MyBase.New(Section)
        Me.m_objFont = CreateFont()
        Me.m_objForeColor = Color.Black
        Me.m_objBackColor = Color.Transparent
        Me.m_bMultiLine = True
        Me.m_bCanGrow = True
        Me.m_bCanShrink = True
        Me.m_bWordWrap = True
        Me.m_nTextAlign = ReportTextAlignment.Left
        Me.m_nVerticalAlign = ReportVerticalAlignment.Top
        Me.m_objLeftColor = Color.Black
        Me.m_objTopColor = Color.Black
        Me.m_objRightColor = Color.Black
        Me.m_objBottomColor = Color.Black
        Me.m_nLeftStyle = ReportBorderStyle.None
        Me.m_nTopStyle = ReportBorderStyle.None
        Me.m_nRightStyle = ReportBorderStyle.None
        Me.m_nBottomStyle = ReportBorderStyle.None
    End Sub

    ''' <summary>
    ''' Reads back the values that GetObjectData wrote, under the same keys.
    ''' </summary>
    Protected Sub New(ByVal Info As System.Runtime.Serialization.SerializationInfo, ByVal Context As System.Runtime.Serialization.StreamingContext)
        MyBase.New(Info, Context)
        With Info
            Me.m_nTextAlign = CType(.GetValue("Alignment", GetType(ReportTextAlignment)), ReportTextAlignment)
            Me.m_nVerticalAlign = CType(.GetValue("VerticalAlignment", GetType(ReportVerticalAlignment)), ReportVerticalAlignment)
            Me.m_objFont = CType(.GetValue("Font", GetType(System.Drawing.Font)), Font)
            Me.m_bWordWrap = .GetBoolean("WordWrap")
            Me.m_bCanGrow = .GetBoolean("CanGrow")
            Me.m_bCanShrink = .GetBoolean("CanShrink")
            Me.m_objSize = CType(.GetValue("Size", GetType(System.Drawing.SizeF)), SizeF)
            Me.m_objBackColor = CType(.GetValue("BackColor", GetType(System.Drawing.Color)), Color)
            Me.m_bMultiLine = .GetBoolean("MultiLine")
            Me.m_objForeColor = CType(.GetValue("ForeColor", GetType(System.Drawing.Color)), Color)
            Me.m_objLeftColor = CType(.GetValue("LeftColor", GetType(System.Drawing.Color)), Color)
            Me.m_objTopColor = CType(.GetValue("TopColor", GetType(System.Drawing.Color)), Color)
            Me.m_objRightColor = CType(.GetValue("RightColor", GetType(System.Drawing.Color)), Color)
            Me.m_objBottomColor = CType(.GetValue("BottomColor", GetType(System.Drawing.Color)), Color)
            Me.m_nLeftStyle = CType(.GetValue("LeftStyle", GetType(ReportBorderStyle)), ReportBorderStyle)
            Me.m_nTopStyle = CType(.GetValue("TopStyle", GetType(ReportBorderStyle)), ReportBorderStyle)
            Me.m_nRightStyle = CType(.GetValue("RightStyle", GetType(ReportBorderStyle)), ReportBorderStyle)
            Me.m_nBottomStyle = CType(.GetValue("BottomStyle", GetType(ReportBorderStyle)), ReportBorderStyle)
        End With
    End Sub

#End Region

#Region " Destructor "

    ''' <summary>
    ''' Only the font reference is released here. The same Font object may also have been handed to
    ''' a report control in SetupARField.
    ''' </summary>
    Public Overloads Sub Dispose()

        ' Call the base class destructor
        MyBase.Dispose()

        ' Clean up member variables
        Me.m_objFont = Nothing

    End Sub

#End Region

#Region " Properties "

    ''' <summary>
    ''' Gets and Sets the font of the field
    ''' </summary>
    ''' <value>Font</value>
    ''' <returns>Font</returns>
    <System.ComponentModel.CategoryAttribute("Appearance"), _
     System.ComponentModel.TypeConverterAttribute(GetType(CFontConverter))> _
    Public Property Font() As Font
        Get
            Return Me.m_objFont
        End Get
        Set(ByVal Value As Font)

            ' Check for read only mode
            If Parent.Parent.ReadOnly = True Then
                ' In read-only mode the new value is dropped without an error, and the getter
                ' keeps returning the old one. Parent.Parent must be reachable even on a set.
                Exit Property
            End If

            Me.m_objFont = Value

        End Set
    End Property

    Private Function ShouldSerializeFont() As Boolean
        ' The designer persists Font only when it differs from the default that CreateFont builds.
        ' Font must not be Nothing here, because Equals is called on it.
        Return Not Me.Font.Equals(CreateFont())
    End Function

    ''' <summary>
    ''' Gets and Sets the foreground color of the field
    ''' </summary>
    ''' <value>Color</value>
    ''' <returns>Color</returns>
    <System.ComponentModel.CategoryAttribute("Appearance"), System.ComponentModel.DefaultValue(GetType(Color), "Black")> _
    Public Overridable Property ForeColor() As Color
        Get
            Return Me.m_objForeColor
        End Get
        Set(ByVal Value As Color)

            ' Check for read only mode
            If Parent.Parent.ReadOnly = True Then
                Exit Property
            End If

            ' Transparent is ignored and the previous color is kept, so text can never be given a
            ' transparent fore color.
            If Value.Equals(Color.Transparent) = False Then
                Me.m_objForeColor = Value
            End If

        End Set
    End Property

    ''' <summary>
    ''' Gets and Sets whether the field is a single line or multiple lines.
    ''' </summary>
    ''' <value>Boolean</value>
    ''' <returns>Boolean</returns>
    <System.ComponentModel.CategoryAttribute("Appearance"), System.ComponentModel.DefaultValue(True)> _
    Public Property MultiLine() As Boolean
        Get
            Return Me.m_bMultiLine
        End Get
        Set(ByVal Value As Boolean)

            ' Check for read only mode
            If Parent.Parent.ReadOnly = True Then
                Exit Property
            End If

            Me.m_bMultiLine = Value

        End Set
    End Property

    ''' <summary>
    ''' Gets and Sets the Width of the field
    ''' </summary>
    ''' <value>Single</value>
    ''' <returns>Single</returns>
    <System.ComponentModel.CategoryAttribute("Layout"), System.ComponentModel.DefaultValue(0.0!)> _
    Public Property Width() As Single
        Get
            Return Me.m_objSize.Width
        End Get
        Set(ByVal Value As Single)

            ' Check for read only mode
            If Parent.Parent.ReadOnly = True Then
                Exit Property
            End If

            ' Changes only the width and keeps the current height.
            Me.m_objSize.Width = Value

        End Set
    End Property

    ''' <summary>
    ''' Gets and Sets the Height of the field
    ''' </summary>
    ''' <value>Single</value>
    ''' <returns>Single</returns>
    <System.ComponentModel.CategoryAttribute("Layout"), System.ComponentModel.DefaultValue(0.0!)> _
    Public Property Height() As Single
        Get
            Return Me.m_objSize.Height
        End Get
        Set(ByVal Value As Single)

            ' Check for read only mode
            If Parent.Parent.ReadOnly = True Then
                Exit Property
            End If

            Me.m_objSize.Height = Value

        End Set
    End Property

    ''' <summary>
    ''' Gets and Sets the size of the field
    ''' </summary>
    ''' <value>SizeF</value>
    ''' <returns>SizeF</returns>
    <System.ComponentModel.Browsable(False)> _
    Public Property Size() As SizeF
        Get
            Return Me.m_objSize
        End Get
        Set(ByVal Value As SizeF)

            ' Check for read only mode
            If Parent.Parent.ReadOnly = True Then
                Exit Property
            End If

            Me.m_objSize = Value

        End Set
    End Property

    ''' <summary>
    ''' Gets and Sets whether or not the field can grow when the data it contains exceeds the size of the field
    ''' </summary>
    ''' <value>Boolean</value>
    ''' <returns>Boolean</returns>
    <System.ComponentModel.CategoryAttribute("Appearance"), System.ComponentModel.DefaultValue(True)> _
    Public Property CanGrow() As Boolean
        Get
            Return Me.m_bCanGrow
        End Get
        Set(ByVal Value As Boolean)

            ' Check for read only mode
            If Parent.Parent.ReadOnly = True Then
                Exit Property
            End If

            Me.m_bCanGrow = Value

        End Set
    End Property

    ''' <summary>
    ''' Gets and Sets whether or not the field can shrink when the size of the data it contains exceeds the size of the field
    ''' </summary>
    ''' <value>Boolean</value>
    ''' <returns>Boolean</returns>
    <System.ComponentModel.CategoryAttribute("Appearance"), System.ComponentModel.DefaultValue(True)> _
    Public Property CanShrink() As Boolean
        Get
            Return Me.m_bCanShrink
        End Get
        Set(ByVal Value As Boolean)

            ' Check for read only mode
            If Parent.Parent.ReadOnly = True Then
                Exit Property
            End If

            Me.m_bCanShrink = Value

        End Set
    End Property

    ''' <summary>
    ''' Gets and Sets whether or not word wrap is enabled for the field
    ''' </summary>
    ''' <value>Boolean</value>
    ''' <returns>Boolean</returns>
    <System.ComponentModel.CategoryAttribute("Appearance"), System.ComponentModel.DefaultValue(True)> _
    Public Overridable Property WordWrap() As Boolean
        Get
            Return Me.m_bWordWrap
        End Get
        Set(ByVal Value As Boolean)

            ' Check for read only mode
            If Parent.Parent.ReadOnly = True Then
                Exit Property
            End If

            Me.m_bWordWrap = Value

        End Set
    End Property

    ''' <summary>
    ''' Gets and Sets the alignment of the text contained in the field
    ''' </summary>
    ''' <value>ReportTextAlignment</value>
    ''' <returns>ReportTextAlignment</returns>
    <System.ComponentModel.CategoryAttribute("Appearance"), System.ComponentModel.DefaultValue(GetType(ReportTextAlignment), "Left")> _
    Public Property Alignment() As ReportTextAlignment
        Get
            Return Me.m_nTextAlign
        End Get
        Set(ByVal value As ReportTextAlignment)

            ' Check for read only mode
            If Parent.Parent.ReadOnly = True Then
                Exit Property
            End If

            Me.m_nTextAlign = value

        End Set
    End Property

    ''' <summary>
    ''' Gets and Sets the vertical alignment of the text
    ''' </summary>
    ''' <value>ReportVerticalAlignment</value>
    ''' <returns>ReportVerticalAlignment</returns>
    <System.ComponentModel.CategoryAttribute("Appearance"), System.ComponentModel.DefaultValue(GetType(ReportVerticalAlignment), "Top")> _
    Public Overridable Property VerticalAlignment() As ReportVerticalAlignment
        Get
            Return Me.m_nVerticalAlign
        End Get
        Set(ByVal value As ReportVerticalAlignment)

            ' Check for read only mode
            If Parent.Parent.ReadOnly = True Then
                Exit Property
            End If

            Me.m_nVerticalAlign = value

        End Set
    End Property

    ''' <summary>
    ''' Gets and Sets the background color of the field
    ''' </summary>
    ''' <value>Color</value>
    ''' <returns>Color</returns>
    <System.ComponentModel.CategoryAttribute("Appearance"), System.ComponentModel.DefaultValue(GetType(Color), "Transparent")> _
    Public Property BackColor() As Color
        Get
            Return Me.m_objBackColor
        End Get
        Set(ByVal value As Color)

            ' Check for read only mode
            If Parent.Parent.ReadOnly = True Then
                Exit Property
            End If

            Me.m_objBackColor = value

        End Set
    End Property

    ''' <summary>
    ''' Gets and Sets the color of the left border
    ''' </summary>
    ''' <value>Color</value>
    ''' <returns>Color</returns>
    <System.ComponentModel.CategoryAttribute("Border"), System.ComponentModel.DefaultValue(GetType(Color), "Black")> _
    Public Property LeftColor() As Color
        Get
            Return Me.m_objLeftColor
        End Get
        Set(ByVal value As Color)

            ' Left, bottom and right border colors ignore Transparent and keep their previous
            ' value.
            If value.Equals(Color.Transparent) = False Then
                Me.m_objLeftColor = value
            End If

        End Set
    End Property

    ''' <summary>
    ''' Gets and Sets the color of the top border
    ''' </summary>
    ''' <value>Color</value>
    ''' <returns>Color</returns>
    <System.ComponentModel.CategoryAttribute("Border"), System.ComponentModel.DefaultValue(GetType(Color), "Black")> _
    Public Property TopColor() As Color
        Get
            Return Me.m_objTopColor
        End Get
        Set(ByVal value As Color)

            ' Unlike the other border color setters, this one accepts Color.Transparent. None of
            ' the border setters check read-only mode.
            Me.m_objTopColor = value

        End Set
    End Property

    ''' <summary>
    ''' Gets and Sets the color of the bottom border
    ''' </summary>
    ''' <value>Color</value>
    ''' <returns>Color</returns>
    <System.ComponentModel.CategoryAttribute("Border"), System.ComponentModel.DefaultValue(GetType(Color), "Black")> _
    Public Property BottomColor() As Color
        Get
            Return Me.m_objBottomColor
        End Get
        Set(ByVal value As Color)

            If value.Equals(Color.Transparent) = False Then
                Me.m_objBottomColor = value
            End If

        End Set
    End Property

    ''' <summary>
    ''' Gets and Sets the color of the right border
    ''' </summary>
    ''' <value>Color</value>
    ''' <returns>Color</returns>
    <System.ComponentModel.CategoryAttribute("Border"), System.ComponentModel.DefaultValue(GetType(Color), "Black")> _
    Public Property RightColor() As Color
        Get
            Return Me.m_objRightColor
        End Get
        Set(ByVal value As Color)

            If value.Equals(Color.Transparent) = False Then
                Me.m_objRightColor = value
            End If

        End Set
    End Property

    ''' <summary>
    ''' Gets and Sets the style of the left border
    ''' </summary>
    ''' <value>ReportBorderStyle</value>
    ''' <returns>ReportBorderStyle</returns>
    <System.ComponentModel.CategoryAttribute("Border"), System.ComponentModel.DefaultValue(GetType(ReportBorderStyle), "None")> _
    Public Property LeftStyle() As ReportBorderStyle
        Get
            Return Me.m_nLeftStyle
        End Get
        Set(ByVal value As ReportBorderStyle)

            If value.Equals(Color.Transparent) = False Then
                Me.m_nLeftStyle = value
            End If

        End Set
    End Property

    ''' <summary>
    ''' Gets and Sets the style of the right border
    ''' </summary>
    ''' <value>ReportBorderStyle</value>
    ''' <returns>ReportBorderStyle</returns>
    <System.ComponentModel.CategoryAttribute("Border"), System.ComponentModel.DefaultValue(GetType(ReportBorderStyle), "None")> _
    Public Property RightStyle() As ReportBorderStyle
        Get
            Return Me.m_nRightStyle
        End Get
        Set(ByVal value As ReportBorderStyle)

            Me.m_nRightStyle = value

        End Set
    End Property

    ''' <summary>
    ''' Gets and Sets the style of the bottom border
    ''' </summary>
    ''' <value>ReportBorderStyle</value>
    ''' <returns>ReportBorderStyle</returns>
    <System.ComponentModel.CategoryAttribute("Border"), System.ComponentModel.DefaultValue(GetType(ReportBorderStyle), "None")> _
    Public Property BottomStyle() As ReportBorderStyle
        Get
            Return Me.m_nBottomStyle
        End Get
        Set(ByVal value As ReportBorderStyle)

            Me.m_nBottomStyle = value

        End Set
    End Property

    ''' <summary>
    ''' Gets and Sets the style of the top border
    ''' </summary>
    ''' <value>ReportBorderStyle</value>
    ''' <returns>ReportBorderStyle</returns>
    <System.ComponentModel.CategoryAttribute("Border"), System.ComponentModel.DefaultValue(GetType(ReportBorderStyle), "None")> _
    Public Property TopStyle() As ReportBorderStyle
        Get
            Return Me.m_nTopStyle
        End Get
        Set(ByVal value As ReportBorderStyle)

            Me.m_nTopStyle = value

        End Set
    End Property

#End Region


#Region " Protected Methods "


    ''' <summary>
    ''' Fills the text-related parameters of the command built by the base class. Each name must
    ''' already exist in that command, or Parameters.Item fails.
    ''' </summary>
    Protected Overrides Function GetUpdateCommand() As System.Data.OleDb.OleDbCommand

        Dim objCommand As System.Data.OleDb.OleDbCommand

        ' Get the base class update command
        objCommand = MyBase.GetUpdateCommand

        With objCommand

            ' Set the update command parameter values
            .Parameters.Item("nAlignment").Value = Me.m_nTextAlign
            .Parameters.Item("nVerticalAlignment").Value = Me.m_nVerticalAlign
            ' The font is stored only as family name, size and four style flags. Font.Unit is not
            ' saved, so the size is read back in whatever unit CreateFont(dr) uses. m_objFont must
            ' not be Nothing.
            .Parameters.Item("szFontName").Value = Me.m_objFont.FontFamily.Name
            .Parameters.Item("nFontSize").Value = Me.m_objFont.Size
            .Parameters.Item("bFontUnderline").Value = Me.m_objFont.Underline
            .Parameters.Item("bFontBold").Value = Me.m_objFont.Bold
            .Parameters.Item("bFontItalic").Value = Me.m_objFont.Italic
            .Parameters.Item("bFontStrikeout").Value = Me.m_objFont.Strikeout
            .Parameters.Item("bWordWrap").Value = Me.m_bWordWrap
            .Parameters.Item("bCanGrow").Value = Me.m_bCanGrow
            .Parameters.Item("bCanShrink").Value = Me.m_bCanShrink
            .Parameters.Item("nWidth").Value = Me.m_objSize.Width
            .Parameters.Item("nHeight").Value = Me.m_objSize.Height
            ' Colors are stored as integers. LoadData turns them back into colors with
            ' Utilities.Drawing.ToColor.
            .Parameters.Item("nBackColor").Value = Utilities.Drawing.FromColor(Me.m_objBackColor)
            .Parameters.Item("bMultiline").Value = Me.m_bMultiLine
            .Parameters.Item("nForeColor").Value = Utilities.Drawing.FromColor(Me.m_objForeColor)
            .Parameters.Item("nBorderTopColor").Value = Utilities.Drawing.FromColor(Me.m_objTopColor)
            .Parameters.Item("nBorderTopStyle").Value = Me.m_nTopStyle
            .Parameters.Item("nBorderBottomColor").Value = Utilities.Drawing.FromColor(Me.m_objBottomColor)
            .Parameters.Item("nBorderBottomStyle").Value = Me.m_nBottomStyle
            .Parameters.Item("nBorderLeftColor").Value = Utilities.Drawing.FromColor(Me.m_objLeftColor)
            .Parameters.Item("nBorderLeftStyle").Value = Me.m_nLeftStyle
            .Parameters.Item("nBorderRightColor").Value = Utilities.Drawing.FromColor(Me.m_objRightColor)
            .Parameters.Item("nBorderRightStyle").Value = Me.m_nRightStyle

        End With

        Return objCommand

    End Function

    ''' <summary>
    ''' Loads the base class data first, then each optional column. A missing column leaves the
    ''' current value unchanged, except fore and back color, which are reset to their defaults
    ''' first. Any failure, including one in the base class, is rethrown as ReportEngineException.
    ''' </summary>
    Protected Friend Overrides Sub LoadData(ByVal dr As DataRow)

        Dim objColumns As DataColumnCollection

        Try

            ' Load the base class data
            MyBase.LoadData(dr)

            ' Initialize variables
            objColumns = dr.Table.Columns

            ' Set Forecolor
            Me.m_objForeColor = Color.Black
            If objColumns.Contains("ForeColor") = True Then
                If IsDBNull(dr.Item("ForeColor")) = False Then
                    ' Goes through the ForeColor property, not the field. A stored Transparent
                    ' therefore leaves Black, and in read-only mode the setter exits, so the color
                    ' stays Black.
                    Me.ForeColor = Utilities.Drawing.ToColor(System.Convert.ToInt32(dr.Item("ForeColor")))
                End If
            End If

            ' Set BackColor
            Me.m_objBackColor = Color.Transparent
            If objColumns.Contains("BackColor") = True Then
                If IsDBNull(dr.Item("BackColor")) = False Then
                    ' Written to the field directly, so a stored Transparent is kept and read-only
                    ' mode does not block it.
                    Me.m_objBackColor = Utilities.Drawing.ToColor(System.Convert.ToInt32(dr.Item("BackColor")))
                End If
            End If

            ' Check for the width & height columns
            If objColumns.Contains("Width") And objColumns.Contains("Height") = True Then

                ' Set the size
                Me.m_objSize = New SizeF( _
                    System.Convert.ToSingle(ADO.OLEDB.NullToValue( _
                        dr.Item("Width"), 0)), _
                    System.Convert.ToSingle(ADO.OLEDB.NullToValue( _
                        dr.Item("Height"), 0)))

            End If

            ' Check for the text align column
            If objColumns.Contains("Alignment") = True Then

                ' Set the text align
                Me.m_nTextAlign = CType(ADO.OLEDB.NullToValue( _
                    dr.Item("Alignment"), _
                    ReportTextAlignment.Left), _
                    ReportTextAlignment)

            End If

            ' Check for the vertical align column
            If objColumns.Contains("VerticalAlignment") = True Then

                ' Set the vertical text align
                Me.m_nVerticalAlign = CType(ADO.OLEDB.NullToValue( _
                    dr.Item("VerticalAlignment"), _
                    ReportVerticalAlignment.Top), _
                    ReportVerticalAlignment)

            End If

            ' Load the font
            Me.m_objFont = CreateFont(dr)

            ' Check for the word wrap column
            If objColumns.Contains("WordWrap") = True Then

                ' Set the boolean value that indicates whether or not
                ' the field can handle word wrap
                Me.m_bWordWrap = System.Convert.ToBoolean(dr.Item("WordWrap"))

            End If

            ' Check for the can grow column
            If objColumns.Contains("CanGrow") = True Then

                ' Set the boolean value that indicates whether or not
                ' the field can grow when its content exceeds its size
                Me.m_bCanGrow = System.Convert.ToBoolean(dr.Item("CanGrow"))

            End If

            'Check for the can shrink column
            If objColumns.Contains("CanShrink") = True Then

                ' Set the boolean value that indicates whether or not
                ' the field can shrink when its content exceeds its size
                Me.m_bCanShrink = System.Convert.ToBoolean(dr.Item("CanShrink"))

            End If

            ' Check for the multi line column
            If objColumns.Contains("MultiLine") = True Then

                ' Only MultiLine falls back to a default (True) on null. The WordWrap, CanGrow and
                ' CanShrink reads above have no null fallback. A DBNull there makes
                ' Convert.ToBoolean throw, which surfaces as ReportEngineException.
                Me.m_bMultiLine = System.Convert.ToBoolean(ADO.OLEDB.NullToValue( _
                    dr.Item("MultiLine"), True))

            End If

            ' Check for the left color column
            If objColumns.Contains("BorderLeftColor") = True Then
                ' A null border color becomes Color.Black.ToArgb before the conversion. Going
                ' through the property means a stored Transparent leaves the previous left color
                ' in place.
                Me.LeftColor = Utilities.Drawing.ToColor(System.Convert.ToInt32(ADO.OLEDB.NullToValue(dr.Item("BorderLeftColor"), Color.Black.ToArgb)))
            End If

            ' Check for the left style column
            If objColumns.Contains("BorderLeftStyle") = True Then
                ' A null border style becomes None.
                Me.m_nLeftStyle = CType(ADO.OLEDB.NullToValue(dr.Item("BorderLeftStyle"), ReportBorderStyle.None), ReportBorderStyle)
            End If

            ' Check for the top color column
            If objColumns.Contains("BorderTopColor") = True Then
                ' TopColor accepts Transparent, so a stored Transparent top color is kept as is.
                Me.TopColor = Utilities.Drawing.ToColor(System.Convert.ToInt32(ADO.OLEDB.NullToValue(dr.Item("BorderTopColor"), Color.Black.ToArgb)))
            End If

            ' Check for the top style column
            If objColumns.Contains("BorderTopStyle") = True Then
                Me.m_nTopStyle = CType(ADO.OLEDB.NullToValue(dr.Item("BorderTopStyle"), ReportBorderStyle.None), ReportBorderStyle)
            End If

            ' Check for the bottom color column
            If objColumns.Contains("BorderBottomColor") = True Then
                Me.BottomColor = Utilities.Drawing.ToColor(System.Convert.ToInt32(ADO.OLEDB.NullToValue(dr.Item("BorderBottomColor"), Color.Black.ToArgb)))
            End If

            ' Check for the bottom style column
            If objColumns.Contains("BorderBottomStyle") = True Then
                Me.m_nBottomStyle = CType(ADO.OLEDB.NullToValue(dr.Item("BorderBottomStyle"), ReportBorderStyle.None), ReportBorderStyle)
            End If

            ' Check for the right color column
            If objColumns.Contains("BorderRightColor") = True Then
                Me.RightColor = Utilities.Drawing.ToColor(System.Convert.ToInt32(ADO.OLEDB.NullToValue(dr.Item("BorderRightColor"), Color.Black.ToArgb)))
            End If

            ' Check for the right style column
            If objColumns.Contains("BorderRightStyle") = True Then
                Me.m_nRightStyle = CType(ADO.OLEDB.NullToValue(dr.Item("BorderRightStyle"), ReportBorderStyle.None), ReportBorderStyle)
            End If

        Catch objException As Exception
            ' The original exception is passed in, so callers see one exception type for any load
            ' failure.
            Throw New ReportEngineException(objException)
        End Try

    End Sub

    ''' <summary>
    ''' Implements the base class SetupARField method
    ''' </summary>
    Protected Overrides Sub SetupARField(ByVal objARField As DataDynamics.ActiveReports.ARControl)

        ' Call the base class method
        MyBase.SetupARField(objARField)

        ' The base class is set up first, so the border and size applied below override anything
        ' it set on the control.
        Dim bor As Border

        ' Setup border
        With objARField
            bor = .Border
            bor.LeftColor = Me.m_objLeftColor
            bor.LeftStyle = Me.m_nLeftStyle
            bor.RightColor = Me.m_objRightColor
            bor.RightStyle = Me.m_nRightStyle
            bor.BottomColor = Me.m_objBottomColor
            bor.BottomStyle = Me.m_nBottomStyle
            bor.TopColor = Me.m_objTopColor
            bor.TopStyle = Me.m_nTopStyle
            ' This only clears the local variable. The control keeps the values copied into its
            ' Border.
            bor = Nothing

            ' Setup size
            .Size = Me.m_objSize
        End With

        ' Check the type of field
        If objARField.GetType Is GetType(DataDynamics.ActiveReports.TextBox) Then

            ' Cast the AR field to type TextBox
            Dim objTextBox As DataDynamics.ActiveReports.TextBox = _
                CType(objARField, DataDynamics.ActiveReports.TextBox)

            ' Matched by exact type, so a class derived from TextBox or RichTextBox gets only the
            ' border and size.
            With objTextBox

                ' Setup the text align
                .Alignment = Me.m_nTextAlign

                ' Setup the vertical align
                .VerticalAlignment = Me.m_nVerticalAlign

                ' Setup the font
                .Font = Me.m_objFont

                ' Setup word wrap
                .WordWrap = Me.m_bWordWrap

                ' Setup can grow
                .CanGrow = Me.m_bCanGrow

                ' Setup can shrink
                .CanShrink = Me.m_bCanShrink

                ' Setup background color
                .BackColor = m_objBackColor

                ' Setup multi line
                .MultiLine = m_bMultiLine

                ' Setup fore color
                .ForeColor = m_objForeColor

                ' Setup text.
                ' It is important to set this to Nothing because if we
                ' do not, then the text will be null. Since getting a null
                ' is different than getting Nothing, the value of
                ' Text will default to the Field's Name. This is probably
                ' just a bug in the ActiveReports control but we get past
                ' it by setting this to Nothing.
                .Text = Nothing

            End With

        ElseIf objARField.GetType Is GetType(DataDynamics.ActiveReports.RichTextBox) Then

            ' Cast the AR field to type RichTextBox
            Dim objRichTextBox As DataDynamics.ActiveReports.RichTextBox = _
                CType(objARField, DataDynamics.ActiveReports.RichTextBox)

            ' Alignment, vertical alignment and word wrap are not applied to a RichTextBox. Only
            ' font, grow and shrink, colors and multi-line are applied.
            With objRichTextBox

                ' Setup the font
                .Font = Me.m_objFont

                ' Setup can grow
                .CanGrow = Me.m_bCanGrow

                ' Setup can shrink
                .CanShrink = Me.m_bCanShrink

                ' Setup background color
                .BackColor = m_objBackColor

                ' Setup multi line
                .Multiline = m_bMultiLine

                ' Setup fore color
                .ForeColor = m_objForeColor

            End With

        End If

    End Sub

    ''' <summary>
    ''' Values are added before the base class adds its own. The key names are the ones a
    ''' deserializing constructor must read back. Changing a key breaks loading of data serialized
    ''' earlier.
    ''' </summary>
    Public Overrides Sub GetObjectData( _
        ByVal info As System.Runtime.Serialization.SerializationInfo, _
        ByVal context As System.Runtime.Serialization.StreamingContext)

        With info

            ' Serialize member variables
            .AddValue("Alignment", Me.m_nTextAlign, GetType(ReportTextAlignment))
            .AddValue("VerticalAlignment", Me.m_nVerticalAlign, GetType(ReportVerticalAlignment))
            .AddValue("Font", Me.m_objFont, GetType(System.Drawing.Font))
            .AddValue("WordWrap", Me.m_bWordWrap)
            .AddValue("CanGrow", Me.m_bCanGrow)
            .AddValue("CanShrink", Me.m_bCanShrink)
            .AddValue("Size", Me.m_objSize, GetType(System.Drawing.SizeF))
            .AddValue("BackColor", Me.m_objBackColor, GetType(System.Drawing.Color))
            .AddValue("MultiLine", Me.m_bMultiLine)
            .AddValue("ForeColor", Me.m_objForeColor, GetType(System.Drawing.Color))
            .AddValue("LeftColor", Me.m_objLeftColor, GetType(System.Drawing.Color))
            .AddValue("TopColor", Me.m_objTopColor, GetType(System.Drawing.Color))
            .AddValue("RightColor", Me.m_objRightColor, GetType(System.Drawing.Color))
            .AddValue("BottomColor", Me.m_objBottomColor, GetType(System.Drawing.Color))
            .AddValue("LeftStyle", Me.m_nLeftStyle, GetType(ReportBorderStyle))
            .AddValue("TopStyle", Me.m_nTopStyle, GetType(ReportBorderStyle))
            .AddValue("RightStyle", Me.m_nRightStyle, GetType(ReportBorderStyle))
            .AddValue("BottomStyle", Me.m_nBottomStyle, GetType(ReportBorderStyle))

        End With

        ' Call base class member
        MyBase.GetObjectData(info, context)

    End Sub

#End Region

End Class
