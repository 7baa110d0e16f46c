' Renders a print template onto a Graphics surface from an AnTemplateInfo layout and DataTables of
' values. DrawBiaoTou, DrawBiaoTi, DrawBiaoTouLine and DrawBiaoTiLine each turn template entries
' into DrawStringInfo or DrawLineInfo records and collect them. They then hand the collection to
' the DrawString or DrawLine overloads, which make the GDI+ calls. DrawBiaoTi and DrawBiaoTiLine
' share one grid geometry (grid left and top, header height, row height, column left and width),
' so text cells land inside the ruled cells. The template's A12_bTaoDa flag suppresses the grid
' rules and column captions, and it overpaints the caption part of the other text items in white.
' The four entry points share no state beyond the template, so they can be called in any order on
' the same Graphics.
Imports Common

Namespace Draw
    Class Draw
        ''' <summary>
        ''' Layout source for every drawing method. The constructor overwrites the initial empty
        ''' instance. DrawBiaoTou, DrawBiaoTi and DrawBiaoTiLine read TemplateInfo without a null
        ''' check, so it must be set before those calls.
        ''' </summary>
        Private AnTemplateInfo As New Model.AnTemplateInfo
        Public Sub New(ByVal AnTemplateInfo As Model.AnTemplateInfo)
            Me.AnTemplateInfo = AnTemplateInfo
        End Sub
        ''' <summary>
        ''' Draws one text item for each template entry whose A03_cColumnName exists in the table,
        ''' taking values only from the first row. Entries naming absent columns are skipped
        ''' silently. An empty table or a Nothing entry list draws nothing.
        ''' </summary>
        Public Sub DrawBiaoTou(ByVal g As Graphics, ByVal dtBiaoTou As DataTable)
            If AnTemplateInfo.BiaoTouInfos Is Nothing Then Exit Sub
            If dtBiaoTou.Rows.Count = 0 Then Exit Sub
            Dim Mdl As New DrawStringInfoCollection
            Dim drBiaoTou As DataRow = dtBiaoTou.Rows(0)
            Dim bTaoDa As Boolean = AnTemplateInfo.TemplateInfo.A12_bTaoDa

            For Each BiaoTouMdl As Model.BiaoTouInfo In AnTemplateInfo.BiaoTouInfos
                Dim cColumnName As String = BiaoTouMdl.A03_cColumnName
                If dtBiaoTou.Columns.Contains(cColumnName) Then
                    Dim DrawMdl As New DrawStringInfo
                    Dim data As String = ConvertData.tostr(drBiaoTou(cColumnName), True)
                    ' Only Double columns with non-empty text are reformatted. When the format is
                    ' the literal "大写金额", the number is first formatted with an empty format
                    ' string and then passed through ConvertData.UpperMoney; otherwise
                    ' A14_cNumberFormat goes straight to FormatNumber.
                    If dtBiaoTou.Columns(cColumnName).DataType Is GetType(Double) And data <> "" Then
                        If BiaoTouMdl.A14_cNumberFormat = "大写金额" Then
                            data = ConvertData.FormatNumber(ConvertData.todbl(data), BiaoTouMdl.A13_iNumberDefinition, "")
                            data = ConvertData.UpperMoney(data)
                        Else
                            data = ConvertData.FormatNumber(ConvertData.todbl(data), BiaoTouMdl.A13_iNumberDefinition, BiaoTouMdl.A14_cNumberFormat)
                        End If
                    End If
                    ' The printed text is caption, one space, then value, so caption "Total" and
                    ' value "12.50" print as "Total 12.50", top-left aligned in the entry's
                    ' rectangle.
                    data = BiaoTouMdl.A04_cColumnByName & " " & data
                    DrawMdl.Color = Drawing.Color.Black
                    DrawMdl.bBold = BiaoTouMdl.A10_bBold
                    DrawMdl.bItalic = BiaoTouMdl.A11_bItalic
                    DrawMdl.bUnderLine = BiaoTouMdl.A12_bUnderLine
                    DrawMdl.cText = data
                    DrawMdl.iLineAlign = 0
                    DrawMdl.iAlign = 0
                    DrawMdl.iFontSize = BiaoTouMdl.A09_iFontSize
                    DrawMdl.iHeight = BiaoTouMdl.A08_iHeight
                    DrawMdl.iLeft = BiaoTouMdl.A05_iLeft
                    DrawMdl.iTop = BiaoTouMdl.A06_iTop
                    DrawMdl.iWidth = BiaoTouMdl.A07_iWidth
                    Mdl.Add(DrawMdl)
                    ' With A12_bTaoDa set, a clone carrying only the caption is queued after the
                    ' black entry, with the same rectangle and near alignment. It is painted later
                    ' over the caption prefix in white, leaving the value showing. Cloning first
                    ' leaves the black entry already added unchanged.
                    If bTaoDa Then
                        DrawMdl = DrawMdl.Clone
                        DrawMdl.cText = BiaoTouMdl.A04_cColumnByName
                        DrawMdl.Color = Drawing.Color.White
                        Mdl.Add(DrawMdl)
                    End If
                End If
            Next
            DrawString(g, Mdl)
        End Sub
        ''' <summary>
        ''' Lays the table out as a grid: a header band of column captions at the grid top, then one
        ''' band per data row below it, each column at grid left plus its A05_iLeft. A11_bShow is
        ''' not consulted, so every entry in BiaoTiInfos gets cells.
        ''' </summary>
        Public Sub DrawBiaoTi(ByVal g As Graphics, ByVal dtBiaoTi As DataTable)
            If AnTemplateInfo.BiaoTiInfos Is Nothing Then Exit Sub
            Dim Mdl As New DrawStringInfoCollection
            Dim iHeaderHeight As Integer = AnTemplateInfo.TemplateInfo.A10_iDataHeaderHeight
            Dim iRowHeight As Integer = AnTemplateInfo.TemplateInfo.A11_iDataRowHeight
            Dim iLeft As Integer = AnTemplateInfo.TemplateInfo.A06_iDataGridLeft
            Dim iTop As Integer = AnTemplateInfo.TemplateInfo.A07_iDataGridTop
            Dim bTaoDa As Boolean = AnTemplateInfo.TemplateInfo.A12_bTaoDa
            If bTaoDa = False Then
                For Each BiaoTiMdl As Model.BiaoTiInfo In AnTemplateInfo.BiaoTiInfos
                    Dim cColumnName As String = BiaoTiMdl.A03_cColumnName
                    ' The caption entry is queued inside the row loop, so it is added once per
                    ' data row at an identical rectangle, and a table with no rows gets no
                    ' caption.
                    For Each drBiaoTi As DataRow In dtBiaoTi.Rows
                        If dtBiaoTi.Columns.Contains(cColumnName) Then
                            Dim DrawMdl As New DrawStringInfo
                            DrawMdl.Color = Drawing.Color.Black
                            DrawMdl.cText = BiaoTiMdl.A04_cColumnByName
                            DrawMdl.iLineAlign = 2
                            DrawMdl.iAlign = 2
                            DrawMdl.iFontSize = BiaoTiMdl.A07_iFontSize
                            ' Text rectangles are inset 2 units from each edge (left and top +2,
                            ' width and height -4), so the text sits inside the rules that
                            ' DrawBiaoTiLine draws on the same grid.
                            DrawMdl.iHeight = iHeaderHeight - 4
                            DrawMdl.iLeft = iLeft + BiaoTiMdl.A05_iLeft + 2
                            DrawMdl.iTop = iTop + 2
                            DrawMdl.iWidth = BiaoTiMdl.A06_iWidth - 4
                            Mdl.Add(DrawMdl)
                        End If
                    Next
                Next
            End If
            For Each BiaoTiMdl As Model.BiaoTiInfo In AnTemplateInfo.BiaoTiInfos
                Dim cColumnName As String = BiaoTiMdl.A03_cColumnName
                For Each drBiaoTi As DataRow In dtBiaoTi.Rows
                    ' The vertical position comes from the row's index in the table, so the layout
                    ' follows table order.
                    Dim iRowIndex As Integer = dtBiaoTi.Rows.IndexOf(drBiaoTi)
                    If dtBiaoTi.Columns.Contains(cColumnName) Then
                        Dim data As String = ConvertData.tostr(drBiaoTi(cColumnName), True)
                        ' Unlike DrawBiaoTou, there is no special case for the "大写金额" format here;
                        ' any format string goes straight to FormatNumber.
                        If dtBiaoTi.Columns(cColumnName).DataType Is GetType(Double) And data <> "" Then
                            data = ConvertData.FormatNumber(ConvertData.todbl(data), BiaoTiMdl.A09_iNumberDefinition, BiaoTiMdl.A10_cNumberFormat)
                        End If
                        Dim DrawMdl As New DrawStringInfo
                        DrawMdl.Color = Drawing.Color.Black
                        DrawMdl.cText = data
                        DrawMdl.iLineAlign = 2
                        ' Captions are always centred, but cell text uses the column's A08_iAlign,
                        ' which DrawString decodes as 0 near, 1 far, 2 centre.
                        DrawMdl.iAlign = BiaoTiMdl.A08_iAlign
                        DrawMdl.iFontSize = BiaoTiMdl.A07_iFontSize
                        DrawMdl.iHeight = iRowHeight - 4
                        DrawMdl.iLeft = iLeft + BiaoTiMdl.A05_iLeft + 2
                        ' Example: grid top 100, header 30 and row height 20 put the third row
                        ' (index 2) at 100 + 30 + 2*20 + 2 = 172.
                        DrawMdl.iTop = iTop + iHeaderHeight + iRowIndex * iRowHeight + 2
                        DrawMdl.iWidth = BiaoTiMdl.A06_iWidth - 4
                        Mdl.Add(DrawMdl)
                    End If
                Next
            Next
            DrawString(g, Mdl)
        End Sub
        ''' <summary>
        ''' Draws each template line as one black segment at its stored coordinates, with no offset
        ''' from the grid origin and no dependence on A12_bTaoDa.
        ''' </summary>
        Public Sub DrawBiaoTouLine(ByVal g As Graphics)
            If AnTemplateInfo.LineInfos Is Nothing Then Exit Sub
            Dim Mdl As New DrawLineInfoCollection
            For Each item As Model.LineInfo In AnTemplateInfo.LineInfos
                Dim DrawMdl As New DrawLineInfo
                DrawMdl.x1 = item.A03_x1
                DrawMdl.y1 = item.A04_y1
                DrawMdl.x2 = item.A05_x2
                DrawMdl.y2 = item.A06_y2
                Mdl.Add(DrawMdl)
            Next
            DrawLine(g, Mdl)
        End Sub
        ''' <summary>
        ''' Rules the grid that DrawBiaoTi fills. It draws nothing when the column list is Nothing
        ''' or when A12_bTaoDa is set.
        ''' </summary>
        Public Sub DrawBiaoTiLine(ByVal g As Graphics, ByVal dtBiaoTi As DataTable)
            Dim colBiaoTiInfo As Model.BiaoTiInfoCollection = AnTemplateInfo.BiaoTiInfos
            If colBiaoTiInfo Is Nothing Then Exit Sub
            Dim bTaoDa As Boolean = AnTemplateInfo.TemplateInfo.A12_bTaoDa
            If bTaoDa Then Exit Sub
            Dim Mdl As New DrawLineInfoCollection
            Dim iHeaderHeight As Integer = AnTemplateInfo.TemplateInfo.A10_iDataHeaderHeight
            Dim iRowHeight As Integer = AnTemplateInfo.TemplateInfo.A11_iDataRowHeight
            Dim iLeft As Integer = AnTemplateInfo.TemplateInfo.A06_iDataGridLeft
            Dim iTop As Integer = AnTemplateInfo.TemplateInfo.A07_iDataGridTop

            ' Horizontal rules need a first and a last column to span, so they are skipped for an
            ' empty column list. They run from the first entry's left edge to the last entry's
            ' right edge, which assumes the entries are stored left to right.
            If colBiaoTiInfo.Count <> 0 Then
                Dim mdlFirst As Model.BiaoTiInfo = colBiaoTiInfo(0)
                Dim mdlLast As Model.BiaoTiInfo = colBiaoTiInfo(colBiaoTiInfo.Count - 1)
                ' This draws Rows.Count + 2 rules: i = 0 is the grid top, i = 1 the bottom of the
                ' header, and each later i the bottom of the (i - 1)th data row. Example with top
                ' 100, header 30, row height 20 and 3 rows: y = 100, 130, 150, 170, 190, the last
                ' equal to iBottom.
                For i As Integer = 0 To dtBiaoTi.Rows.Count + 1
                    Dim mdlDrawLine As New DrawLineInfo
                    mdlDrawLine.x1 = iLeft + mdlFirst.A05_iLeft
                    If i = 0 Then
                        mdlDrawLine.y1 = iTop
                    ElseIf i = 1 Then
                        mdlDrawLine.y1 = iTop + iHeaderHeight
                    ElseIf i > 1 Then
                        mdlDrawLine.y1 = iTop + iHeaderHeight + (i - 1) * iRowHeight
                    End If
                    mdlDrawLine.x2 = iLeft + mdlLast.A05_iLeft + mdlLast.A06_iWidth
                    mdlDrawLine.y2 = mdlDrawLine.y1
                    Mdl.Add(mdlDrawLine)
                Next
            End If
            ' iBottom matches the last horizontal rule, so the vertical rules meet it exactly.
            ' With no rows it equals the bottom of the header.
            Dim iBottom As Integer = iTop + iHeaderHeight + dtBiaoTi.Rows.Count * iRowHeight
            For Each BiaoTiMdl As Model.BiaoTiInfo In colBiaoTiInfo
                Dim mdlDrawLine As New DrawLineInfo
                mdlDrawLine.x1 = iLeft + BiaoTiMdl.A05_iLeft
                mdlDrawLine.y1 = iTop
                mdlDrawLine.x2 = mdlDrawLine.x1
                mdlDrawLine.y2 = iBottom
                Mdl.Add(mdlDrawLine)
                ' Each column contributes its left rule, and only the last entry also adds a rule
                ' at its right edge to close the grid.
                Dim iIndex As Integer = colBiaoTiInfo.IndexOf(BiaoTiMdl)
                If iIndex = colBiaoTiInfo.Count - 1 Then
                    mdlDrawLine = New DrawLineInfo
                    mdlDrawLine.x1 = iLeft + BiaoTiMdl.A05_iLeft + BiaoTiMdl.A06_iWidth
                    mdlDrawLine.y1 = iTop
                    mdlDrawLine.x2 = mdlDrawLine.x1
                    mdlDrawLine.y2 = iBottom
                    Mdl.Add(mdlDrawLine)
                End If
            Next
            DrawLine(g, Mdl)
        End Sub

        ''' <summary>
        ''' Builds a font, rectangle and StringFormat from one record, draws the text, then disposes
        ''' what it created.
        ''' </summary>
        Public Sub DrawString(ByVal g As Graphics, ByVal mdl As DrawStringInfo)
            ' The flags add up to System.Drawing.FontStyle values (Bold 1, Italic 2, Underline 4),
            ' so bold plus underline gives 5.
            Dim iFontStyle As Integer = 0
            If mdl.bBold Then iFontStyle += 1
            If mdl.bItalic Then iFontStyle += 2
            If mdl.bUnderLine Then iFontStyle += 4
            ' The size is in points, the Font constructor's default unit, and a size of zero or
            ' below makes the constructor throw.
            Dim font As New Drawing.Font("宋体", mdl.iFontSize, CType(iFontStyle, Drawing.FontStyle))
            Dim rect As New System.Drawing.RectangleF(mdl.iLeft, mdl.iTop, mdl.iWidth, mdl.iHeight)
            ' NoClip: a printer's page keeps text that a cell-sized rectangle would clip away.
            Dim sf As New StringFormat(StringFormatFlags.NoClip)
            ' Codes 0, 1 and 2 map to near, far and centre; any other value keeps StringFormat's
            ' default of near.
            If mdl.iLineAlign = 0 Then
                sf.LineAlignment = StringAlignment.Near
            ElseIf mdl.iLineAlign = 1 Then
                sf.LineAlignment = StringAlignment.Far
            ElseIf mdl.iLineAlign = 2 Then
                sf.LineAlignment = StringAlignment.Center
            End If
            If mdl.iAlign = 0 Then
                sf.Alignment = StringAlignment.Near
            ElseIf mdl.iAlign = 1 Then
                sf.Alignment = StringAlignment.Far
            ElseIf mdl.iAlign = 2 Then
                sf.Alignment = StringAlignment.Center
            End If
            ' The pen serves only as the source of a brush in the record's colour.
            Dim pen As New Drawing.Pen(mdl.Color)
            g.DrawString(mdl.cText, font, pen.Brush, rect, sf)
            pen.Dispose()
            sf.Dispose()
            font.Dispose()
        End Sub
        Public Sub DrawString(ByVal g As Graphics, ByVal mdl As DrawStringInfoCollection)
            For Each item As DrawStringInfo In mdl
                DrawString(g, item)
            Next
        End Sub
        ''' <summary>
        ''' Every line uses the shared one-unit black pen, which is not disposed because Pens.Black
        ''' is system-owned.
        ''' </summary>
        Public Sub DrawLine(ByVal g As Graphics, ByVal mdl As DrawLineInfo)
            g.DrawLine(Drawing.Pens.Black, mdl.x1, mdl.y1, mdl.x2, mdl.y2)
        End Sub
        Public Sub DrawLine(ByVal g As Graphics, ByVal mdl As DrawLineInfoCollection)
            For Each item As DrawLineInfo In mdl
                DrawLine(g, item)
            Next
        End Sub
    End Class
    ''' <summary>
    ''' Endpoints of one segment, in the Graphics object's current page units.
    ''' </summary>
    Class DrawLineInfo
        Public Property x1 As Integer
        Public Property y1 As Integer
        Public Property x2 As Integer
        Public Property y2 As Integer
    End Class
    Class DrawLineInfoCollection
        Inherits System.Collections.ObjectModel.Collection(Of DrawLineInfo)
    End Class
    ''' <summary>
    ''' One text item: its layout rectangle (iLeft, iTop, iWidth, iHeight), font size and style
    ''' flags, the alignment codes DrawString reads, and its colour.
    ''' </summary>
    Class DrawStringInfo
        Public Property cText As String
        Public Property iLeft As Integer
        Public Property iTop As Integer
        Public Property iWidth As Integer
        Public Property iHeight As Integer
        Public Property iFontSize As Integer
        Public Property bBold As Boolean
        Public Property bItalic As Boolean
        Public Property bUnderLine As Boolean
        Public Property iLineAlign As Integer
        Public Property iAlign As Integer
        Public Property Color As Drawing.Color
        ''' <summary>
        ''' MemberwiseClone gives an independent copy here because every property is a value type or
        ''' an immutable String.
        ''' </summary>
        Public Function Clone() As DrawStringInfo
            Return DirectCast(MemberwiseClone(), DrawStringInfo)
        End Function
    End Class
    Class DrawStringInfoCollection
        Inherits System.Collections.ObjectModel.Collection(Of DrawStringInfo)
    End Class
End Namespace
