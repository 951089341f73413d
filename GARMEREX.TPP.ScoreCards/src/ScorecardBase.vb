' Serializes a scorecard element to XML by reflecting over its public properties and writing only
' those whose values differ from a freshly constructed instance of the same type. ToXML opens an
' element named after the short type name and builds that default instance. It then passes each
' non-indexed property to SaveScorecardProperty, which recurses into ScorecardRowItem properties
' under an underscore-joined name prefix, expands fonts into six elements and compares colors by
' ARGB. ToString runs ToXML into an in-memory writer, and property descriptions are looked up by
' the same saved names.
Imports GARMEREX.TPP.Scoring
Imports GARMEREX.Infrastructure.Utilities

<Serializable()> _
Friend MustInherit Class ScorecardBase
    Inherits GARMEREXIntelligentNameTypeDescriptor
    Implements ICloneable

#Region "Active Report Name"
    Public ARName As String

#End Region

#Region "Intelligent Name Support"
    ''' <summary>
    ''' Looks up the description by the property's saved XML name and falls back to the base
    ''' descriptor when that lookup returns Nothing.
    ''' </summary>
    Protected Overrides Function GetDescription(ByVal objProp As System.ComponentModel.PropertyDescriptor) As String
        Dim strDesc As String

        strDesc = GetDescriptionFromXML(Me, SaveScorecardPropertyName(objProp))
        If strDesc Is Nothing Then
            strDesc = MyBase.GetDescription(objProp)
        End If
        Return strDesc
    End Function

#End Region


#Region "Cloning"

    Public Overridable Function Clone() As Object Implements System.ICloneable.Clone
        ' MemberwiseClone makes a shallow copy, so reference-typed members such as fonts or row
        ' items are shared between the original and the clone.
        Return Me.MemberwiseClone()
    End Function

#End Region

#Region "XML"

#Region "Writing"

    ''' <summary>
    ''' Writes one property as XML elements only when its value differs from the same property on
    ''' objSBaseEmpty; the optional prefix carries the parent property's name when recursing into a
    ''' row item.
    ''' </summary>
    Private Sub SaveScorecardProperty(ByVal objXML As System.Xml.XmlTextWriter, _
                ByVal objSBase As ScorecardBase, ByVal objSBaseEmpty As ScorecardBase, _
                ByVal objProp As Reflection.PropertyInfo, Optional ByVal szPrefix As String = Nothing)

        Dim szName As String = SaveScorecardPropertyName(objProp)
        If (szPrefix IsNot Nothing) AndAlso (szPrefix.Length > 0) Then
            ' For example, prefix Caption and a saved name of Text give the element name
            ' Caption_Text.
            szName = String.Format("{0}_{1}", szPrefix, szName)
        End If

        Dim bSave As Boolean = True

        ' Is there an attribute overriding saving?
        Dim atts As ScorecardSaveAttribute() = CType(objProp.GetCustomAttributes(GetType(ScorecardSaveAttribute), True), ScorecardSaveAttribute())
        ' Only the first matching attribute is consulted: the property is skipped when that
        ' attribute has Save set to False, and it is saved when there is no attribute.
        bSave = CBool(IIf((atts IsNot Nothing) AndAlso (atts.Length <> 0) AndAlso (atts(0).Save = False), False, True))


        If bSave Then
            If objProp.PropertyType Is GetType(ScorecardRowItem) Then

                ' Drill down
                Dim objRowItemProps As Reflection.PropertyInfo() = GetType(ScorecardRowItem).GetProperties()
                Dim objRowItemEmpty As ScorecardRowItem = objProp.GetValue(objSBaseEmpty, Nothing)
                Dim objRowItemSave As ScorecardRowItem = objProp.GetValue(objSBase, Nothing)
                ' Indexed properties are excluded because GetValue without index arguments cannot
                ' read them; every other row item property is compared against the default row
                ' item under the combined prefix.
                For Each itemProp As Reflection.PropertyInfo In objRowItemProps
                    Dim objIndexParams As Reflection.ParameterInfo() = itemProp.GetIndexParameters
                    If (objIndexParams Is Nothing) OrElse (objIndexParams.Length = 0) Then
                        SaveScorecardProperty(objXML, objRowItemSave, objRowItemEmpty, itemProp, szName)
                    End If
                Next

            ElseIf objProp.PropertyType Is GetType(Font) Then
                Dim objFont As Font = objProp.GetValue(objSBase, Nothing)
                Dim objFontEmpty As Font = objProp.GetValue(objSBaseEmpty, Nothing)
                ' Fonts are compared by family name, size and style, and when any of them differs
                ' all six font elements are written, not just the changed part.
                If (objFont.FontFamily.Name <> objFontEmpty.FontFamily.Name) OrElse _
                    (objFont.Size <> objFontEmpty.Size) OrElse (objFont.Style <> objFontEmpty.Style) Then

                    objXML.WriteElementString(String.Format("{0}_FontBold", szName), System.Xml.XmlConvert.ToString(objFont.Bold))
                    objXML.WriteElementString(String.Format("{0}_FontItalic", szName), System.Xml.XmlConvert.ToString(objFont.Italic))
                    objXML.WriteElementString(String.Format("{0}_FontUnderline", szName), System.Xml.XmlConvert.ToString(objFont.Underline))
                    objXML.WriteElementString(String.Format("{0}_FontStrikeout", szName), System.Xml.XmlConvert.ToString(objFont.Strikeout))
                    objXML.WriteElementString(String.Format("{0}_FontName", szName), objFont.FontFamily.Name)
                    objXML.WriteElementString(String.Format("{0}_FontSize", szName), System.Xml.XmlConvert.ToString(objFont.Size))
                End If
            ElseIf objProp.PropertyType Is GetType(Color) Then
                Dim objColor As Color = objProp.GetValue(objSBase, Nothing)
                Dim objColorEmpty As Color = objProp.GetValue(objSBaseEmpty, Nothing)
                ' Transparent is always written, even when the default color is also transparent.
                If (objColor.ToArgb <> objColorEmpty.ToArgb) OrElse (objColor = Color.Transparent) Then
                    objXML.WriteElementString(szName, System.Xml.XmlConvert.ToString(Drawing.FromColor(objColor)))
                End If

            Else
                Dim vVal As Object = objProp.GetValue(objSBase, Nothing)
                Dim vDefault As Object = objProp.GetValue(objSBaseEmpty, Nothing)
                Dim szVal As String = Nothing
                Dim szDefault As String = Nothing
                If vVal IsNot Nothing Then
                    szVal = vVal.ToString()
                End If
                If vDefault IsNot Nothing Then
                    szDefault = vDefault.ToString()
                End If
                ' A nonzero Compare result converts to True, so this writes when the strings
                ' differ. Differences in case alone count as differences and are written.
                If String.Compare(szVal, szDefault, False) Then
                    objXML.WriteElementString(szName, szVal)
                End If


            End If
        End If

    End Sub

    Public Sub ToXML(ByVal objXML As System.Xml.XmlTextWriter)
        Dim szTypeFullName As String = Me.GetType.ToString
        Dim szTypeName As String = szTypeFullName
        Dim nLastDot As Integer = szTypeName.LastIndexOf(".")
        ' Strips the namespace, so GARMEREX.TPP.ScoreCards.ScorecardBox becomes ScorecardBox; a
        ' name with no dot is used whole.
        If (nLastDot >= 0) Then
            szTypeName = szTypeName.Substring(nLastDot + 1)
        End If
        objXML.WriteStartElement(szTypeName)

        ' Drill down
        Dim objProps As Reflection.PropertyInfo() = Me.GetType.GetProperties()
        ' A new instance of the runtime type serves as the baseline of defaults, so each derived
        ' type needs a public parameterless constructor for this call to succeed.
        Dim objSBaseEmpty As ScorecardBase = CType(Activator.CreateInstance(System.Type.GetType(szTypeFullName)), ScorecardBase)
        For Each prop As Reflection.PropertyInfo In objProps
            Dim objIndexParams As Reflection.ParameterInfo() = prop.GetIndexParameters
            If (objIndexParams Is Nothing) OrElse (objIndexParams.Length = 0) Then
                SaveScorecardProperty(objXML, Me, objSBaseEmpty, prop)
            End If
        Next

        objXML.WriteEndElement()
    End Sub
    Public Overrides Function ToString() As String
        Dim objStrm As New System.IO.StringWriter
        Dim objXML As New System.Xml.XmlTextWriter(objStrm)
        ToXML(objXML)
        ' Both writers are flushed before the buffer is read so that everything ToXML wrote is in
        ' the returned string.
        objXML.Flush()
        objStrm.Flush()
        Dim szBuff As String = objStrm.ToString
        objXML.Close()
        Return szBuff
    End Function

#End Region

#End Region


End Class
