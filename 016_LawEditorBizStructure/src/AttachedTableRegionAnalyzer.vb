' Splits a parsed table's rows into regions. Each run of consecutive rows judged to be table rows
' becomes one LTable part, every other row becomes its own Complex part, and the resulting list
' replaces table.Items. A row counts as a table row when a cell has a Solid left border in the
' shared border-fill list. Failing that, it counts when it has several cells, more than one
' nonblank string and no text matching a page-title entry from the unformal index list. Tables
' nested in cell paragraphs are analyzed recursively through the same entry point, which must run
' first because it sets the shared fields the border checks read.
Imports LawEditor.FrameWork.Com

''' <summary>
''' 본문내의 별표 영역을 분석한다.
''' </summary>
Public Class AttachedTableRegionAnalyzer

    ''' <summary>
    ''' Set at the start of each Analsys call and read by CheckSolidLeftBorderInCell; it is shared
    ''' across recursive calls rather than passed as a parameter.
    ''' </summary>
    Shared _borderFillList As BorderFillListInfo        ' 테이블에 사용되는 보더 리스트
    ''' <summary>
    ''' Read by AnalsysInnerTable to hand its border-fill and char-shape lists to nested tables.
    ''' </summary>
    Shared _currentTableInfo As TableInfo              ' 파싱할 테이블(최상위)

    ''' <summary>
    ''' 전체 표에서 별표(표) 부분만 찾아 별표 객체에 Parts 내에 집어 넣는다.    
    ''' </summary>
    Public Shared Function Analsys(ByVal table As TableInfo) As TableInfo


        ' Nested calls overwrite both fields again, but AnalsysInnerTable first copies this
        ' table's lists into the nested table, so the same lists are reached through them after a
        ' nested call returns.
        _currentTableInfo = table
        _borderFillList = table.BorderFillList

        Dim iRowLoop As Integer = 0

        Dim beforTable As AttachDocumentPart

        Dim newATItmes As New List(Of AttachDocumentPart)

        Dim iStartIndex As Integer = -1
        Dim iEndIndex As Integer = -1

        ''별표단위, 쪽 등 표가 아닌 내용
        LawUtil.GetUnFormalIndexList()
        Dim lstRoot As List(Of RootIndexType) = LawCommonShared.LawUnFormalIndexList.IndexList
        ' Gathers the trimmed names of every sub-item under root entries whose typeDesc is "쪽"; a
        ' row containing any of these strings is never made a table by the cell-count rule.
        Dim lstPageTitle As New List(Of String)
        For Each rootIdx As RootIndexType In lstRoot
            If rootIdx.typeDesc IsNot Nothing AndAlso rootIdx.typeDesc.Equals("쪽") Then
                For Each subIdx As SubIndexType In rootIdx.Items
                    lstPageTitle.Add(subIdx.Name.Trim())
                Next
            End If
        Next

        ' Holds the previous row across iterations; it is Nothing for the first row, so row 0 gets
        ' Before = Nothing.
        Dim LastRowInfo As RowInfo = Nothing
        For n As Integer = 0 To table.Rows.Count - 1
            Dim row As RowInfo = table.Rows.Item(n)
            row.Before = LastRowInfo    ''셀의 Border설정을 위해 이전 행 정보를 가지고 있는다.

            Dim bIsTable As Boolean = False
            ' True when at least one cell in the row has a Solid left border.
            bIsTable = IsRowBorderSolid(row, CInt(table.ColCount))
            ''테두리가 있으면 표로 인식
            ''테두리가 없더라도 셀이 2개 이상이면서 문서의 종류(사무관리규정, 예규 등)란이 없는 행은 표로 인식
            Dim bTable As Boolean = False
            ' Fallback for borderless rows with more than one cell. iIdx counts nonblank strings,
            ' not cells: in each paragraph, texts are read up to the first one holding data, and
            ' every nonblank string of that text counts. A page-title match sets the flag and
            ' stops reading only that text's strings.
            If bIsTable = False And Not row Is Nothing AndAlso row.Cells IsNot Nothing AndAlso row.Cells.Count > 1 Then
                Dim iIdx As Integer = 0
                Dim bContainsIndexName As Boolean = False
                For Each cell As CellInfo In row.Cells
                    For Each para As ParaInfo In cell.ParaList.Paras
                        Dim bCellParaHaveData As Boolean = False    ''셀에서 데이터가 들어 있는 문단이 있는 문단 체크
                        For Each txt As TextInfo In para.Texts
                            If Not txt Is Nothing Then
                                For Each cont As String In txt.Contents
                                    Dim idx As SubIndexType = Nothing
                                    If Not cont Is Nothing AndAlso lstPageTitle.Contains(cont.Trim()) Then '문자열의 공백을 없애고 체크 
                                        bContainsIndexName = True

                                        Exit For
                                    Else
                                        If Not cont Is Nothing AndAlso cont.Trim().Length > 0 Then
                                            iIdx += 1       '' 공백이 없는 문자열이면
                                            bCellParaHaveData = True
                                        End If
                                    End If
                                Next
                            End If
                            If bCellParaHaveData Then ''문단에 데이터가 있으면 다음문단은 체크하지 않는다.
                                Exit For
                            End If
                        Next

                    Next
                Next
                ' Example: two cells each holding one nonblank string give iIdx = 2 and make the
                ' row a table, while a single nonblank string in the whole row (iIdx = 1) does
                ' not.
                If iIdx > 1 And bContainsIndexName = False Then                 '' 공백이 없는 셀이 하나이상이고 문서의 종류 행이 없으면 표로 인식
                    bTable = True
                Else
                    bTable = False          ''그외엔 일반문장으로 처리 표로 보지 않음
                End If
            End If
            ' Consecutive table rows share one LTable part, created when a run starts (iStartIndex
            ' = -1). Example: rows T, T, N, T give LTable(rows 0,1), Complex(row 2), LTable(row
            ' 3).
            If bIsTable = True Or bTable = True Then
                If iStartIndex = -1 Then
                    iStartIndex = iRowLoop
                    beforTable = New AttachDocumentPart()
                    beforTable.ContType = AttachPartType.LTable
                    beforTable.Parts = New List(Of Object)
                End If

                iEndIndex = iRowLoop
                row.Type = RowType.Table
                beforTable.Parts.Add(row)
                ' Overwritten on every row of the run, so it ends as the index of the run's last
                ' row.
                beforTable.row = n      ''별표과 동일 열에 있음을 의미(동일 테이블)

                beforTable.m_tbl_id = CStr(table.No) & "_" & CStr(table.SubNo)

                AnalsysInnerTable(row, iRowLoop)    ' table in table

            Else        ''table Info struct변경
                ' A run that ended on the previous row is added before this row's part, keeping
                ' the output in row order.
                If iEndIndex <> -1 AndAlso iEndIndex = iRowLoop - 1 Then
                    newATItmes.Add(beforTable)
                End If
                ' Each non-table row becomes its own single-row Complex part, added at once; the
                ' run markers are then reset.
                beforTable = New AttachDocumentPart()

                beforTable.Parts = New List(Of Object)
                beforTable.ContType = AttachPartType.Complex
                beforTable.row = n      ''별표과 동일 열에 있음을 의미(동일 테이블)
                beforTable.m_tbl_id = CStr(table.No) & "_" & CStr(table.SubNo)
                beforTable.Parts.Add(row)
                newATItmes.Add(beforTable)

                iStartIndex = -1
                iEndIndex = -1
                AnalsysInnerTable(row, iRowLoop)    ' table in table
            End If


            iRowLoop += 1

            ' Only a following non-table row closes a run, so a run still open at the last row is
            ' added here.
            If iRowLoop = table.Rows.Count Then '' 마지막 행이고, 별표영역이면
                If iStartIndex <> -1 AndAlso iEndIndex <> -1 Then
                    newATItmes.Add(beforTable)
                End If
            End If

            LastRowInfo = row
        Next

        table.Items = newATItmes
        Return table
    End Function

    ''' <summary>
    ''' Checks the first text of each paragraph for an embedded table and runs Analsys on it, after
    ''' giving it the current table's border-fill and char-shape lists so border lookups inside use
    ''' the same list. The nested table's Items are rewritten in place; the row is returned
    ''' unchanged.
    ''' </summary>
    Private Shared Function AnalsysInnerTable(ByVal row As RowInfo, ByVal rowNum As Integer) As RowInfo

        Dim iCellLoop As Integer = 0
        Dim iParaLoop As Integer = 0

        ''하단테이블에서 동일한 로직으로 처리 

        For Each cell As CellInfo In row.Cells
            iCellLoop = 0
            For Each para As ParaInfo In cell.ParaList.Paras

                Dim strDebug As String = para.ToString
                If para.Texts.Count > 0 Then
                    If para.Texts(0).Table IsNot Nothing Then

                        para.Texts(0).Table.BorderFillList = _currentTableInfo.BorderFillList
                        para.Texts(0).Table.CharShapeList = _currentTableInfo.CharShapeList

                        AttachedTableRegionAnalyzer.Analsys(para.Texts(0).Table)
                    End If
                End If

            Next
        Next

        Return row
    End Function

    ''' <summary>
    ''' Returns True exactly when some cell has a Solid left border: the forward scan stops at the
    ''' first such cell, and the backward scan must then find at least that cell. A row with no
    ''' cells gives False.
    ''' </summary>
    Private Shared Function IsRowBorderSolid(ByVal row As RowInfo, ByVal colCount As Integer) As Boolean
        Dim bRet As Boolean = False
        For iPos As Integer = 0 To row.Cells.Count - 1   ' 앞에서 뒤로 진행
            Dim cell As CellInfo = row.Cells(iPos)
            bRet = CheckSolidLeftBorderInCell(cell)
            If bRet = True Then
                Exit For
            End If
        Next

        If bRet = True Then     ' 다시 역으로 확인
            For iPos As Integer = row.Cells.Count - 1 To 0 Step -1
                Dim cell As CellInfo = row.Cells(iPos)
                bRet = CheckSolidLeftBorderInCell(cell)
                If bRet = True Then
                    Exit For
                End If
            Next
        End If

        Return bRet
    End Function

    ' Cell의 좌측 경계선의 유형을 조사하여 언급되는 순간 빠져 나온다.

    Private Shared Function CheckSolidLeftBorderInCell(ByVal cell As CellInfo) As Boolean
        Dim bRet As Boolean = False

        Dim curCellBorderFillID As String = cell.BorderFill

        ' Looks up the cell's BorderFill id in the list set by Analsys; an id with no matching
        ' entry yields False.
        Dim borderFill As BorderFillInfo = _borderFillList.BorderFills.Find( _
                Function(ByVal fill As BorderFillInfo) fill.Id.Equals(curCellBorderFillID))

        If borderFill IsNot Nothing Then
            ' Compared case-insensitively, so "SOLID" or "solid" also count.
            If borderFill.LEFTBORDER.Type.Equals("Solid", StringComparison.OrdinalIgnoreCase) Then
                bRet = True
            End If
        End If
        Return bRet
    End Function


End Class
