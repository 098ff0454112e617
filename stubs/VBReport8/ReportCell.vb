' Stand-in for the cell (Cell) and range (Pos) objects of VBReport8's CellReport: Value writes into the filled
' sheet, Attr sets its look. A cell that the template lacks (the error was let pass) takes nothing.
Imports ClosedXML.Excel

Namespace AdvanceSoftware.VBReport8

    Public Class ReportCell

        Private ReadOnly m_range As IXLRange
        Private ReadOnly m_attr As ReportAttr

        Friend Sub New(owner As CellReport, range As IXLRange)
            m_range = range
            m_attr = New ReportAttr(range)
        End Sub

        Public Property Value As Object
            Get
                If m_range Is Nothing Then Return Nothing
                Dim v As XLCellValue = m_range.FirstCell().Value
                Select Case v.Type
                    Case XLDataType.Blank : Return Nothing
                    Case XLDataType.Boolean : Return v.GetBoolean()
                    Case XLDataType.Number : Return v.GetNumber()
                    Case XLDataType.DateTime : Return v.GetDateTime()
                    Case Else : Return v.ToString()
                End Select
            End Get
            Set(value As Object)
                If m_range Is Nothing Then Return
                m_range.FirstCell().Value = ToCellValue(value)
            End Set
        End Property

        Public ReadOnly Property Attr As ReportAttr
            Get
                Return m_attr
            End Get
        End Property

        Private Shared Function ToCellValue(value As Object) As XLCellValue
            If value Is Nothing OrElse TypeOf value Is DBNull Then Return Blank.Value
            Select Case Type.GetTypeCode(value.GetType())
                Case TypeCode.String, TypeCode.Char : Return CStr(value)
                Case TypeCode.Boolean : Return CBool(value)
                Case TypeCode.DateTime : Return CDate(value)
                Case TypeCode.Byte, TypeCode.SByte, TypeCode.Int16, TypeCode.UInt16, TypeCode.Int32, TypeCode.UInt32,
                     TypeCode.Int64, TypeCode.UInt64, TypeCode.Single, TypeCode.Double, TypeCode.Decimal
                    Return Convert.ToDouble(value)
                Case Else : Return value.ToString()
            End Select
        End Function

    End Class

    Public Class ReportAttr

        Private ReadOnly m_range As IXLRange

        Friend Sub New(range As IXLRange)
            m_range = range
        End Sub

        ''' <summary>表示形式（Excel の書式文字列）</summary>
        Public Property Format As String
            Get
                Return If(m_range Is Nothing, "", m_range.FirstCell().Style.NumberFormat.Format)
            End Get
            Set(value As String)
                If m_range IsNot Nothing Then m_range.Style.NumberFormat.Format = value
            End Set
        End Property

        Public Property HorizontalAlignment As HorizontalAlignment
            Get
                If m_range Is Nothing Then Return HorizontalAlignment.General
                Select Case m_range.FirstCell().Style.Alignment.Horizontal
                    Case XLAlignmentHorizontalValues.Left : Return HorizontalAlignment.Left
                    Case XLAlignmentHorizontalValues.Center : Return HorizontalAlignment.Center
                    Case XLAlignmentHorizontalValues.Right : Return HorizontalAlignment.Right
                    Case Else : Return HorizontalAlignment.General
                End Select
            End Get
            Set(value As HorizontalAlignment)
                If m_range Is Nothing Then Return
                Select Case value
                    Case HorizontalAlignment.Left : m_range.Style.Alignment.Horizontal = XLAlignmentHorizontalValues.Left
                    Case HorizontalAlignment.Center : m_range.Style.Alignment.Horizontal = XLAlignmentHorizontalValues.Center
                    Case HorizontalAlignment.Right : m_range.Style.Alignment.Horizontal = XLAlignmentHorizontalValues.Right
                    Case Else : m_range.Style.Alignment.Horizontal = XLAlignmentHorizontalValues.General
                End Select
            End Set
        End Property

        Public Property FontStyle As FontStyle
            Get
                If m_range Is Nothing Then Return FontStyle.Regular
                Return If(m_range.FirstCell().Style.Font.Bold, FontStyle.Bold, FontStyle.Regular)
            End Get
            Set(value As FontStyle)
                If m_range IsNot Nothing Then m_range.Style.Font.Bold = (value = FontStyle.Bold)
            End Set
        End Property

        ''' <summary>範囲のどのセルにも上罫線</summary>
        Public Sub LineTop(style As BorderStyle, color As xlColor)
            If m_range Is Nothing Then Return
            m_range.Style.Border.TopBorder = ToXL(style)
            m_range.Style.Border.TopBorderColor = ToXLColor(color)
        End Sub

        Public Sub LineBottom(style As BorderStyle, color As xlColor)
            If m_range Is Nothing Then Return
            m_range.Style.Border.BottomBorder = ToXL(style)
            m_range.Style.Border.BottomBorderColor = ToXLColor(color)
        End Sub

        Public Sub LineLeft(style As BorderStyle, color As xlColor)
            If m_range Is Nothing Then Return
            m_range.Style.Border.LeftBorder = ToXL(style)
            m_range.Style.Border.LeftBorderColor = ToXLColor(color)
        End Sub

        Public Sub LineRight(style As BorderStyle, color As xlColor)
            If m_range Is Nothing Then Return
            m_range.Style.Border.RightBorder = ToXL(style)
            m_range.Style.Border.RightBorderColor = ToXLColor(color)
        End Sub

        Private Shared Function ToXL(style As BorderStyle) As XLBorderStyleValues
            Return If(style = BorderStyle.Thin, XLBorderStyleValues.Thin, XLBorderStyleValues.None)
        End Function

        ' 黒のほかは自動の色
        Private Shared Function ToXLColor(color As xlColor) As ClosedXML.Excel.XLColor
            ' xlColor.Automatic is written here as the theme's Text1 colour rather than as Excel's
            ' automatic colour, so the saved border carries a theme colour.
            Return If(color = xlColor.Black, ClosedXML.Excel.XLColor.Black, ClosedXML.Excel.XLColor.FromTheme(XLThemeColor.Text1))
        End Function

    End Class

End Namespace
