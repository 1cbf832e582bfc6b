' Shows the standard Windows open, save and print dialogs and returns the dialog result. The
' chosen path or printer is written back through a ByRef argument only when the user presses OK.
' Each file dialog gets its filter text from FilterString. For the law file types, FilterString
' reads the global work type to choose between 공포안 and 법령안 extensions.
Imports System.Windows.Forms

Public Class UtilUI
    ''' <summary>
    ''' The later names share the value of an earlier member, so FilterString's cases also cover
    ''' them: HWPX, HwpFile and hwp_hwpx all give the HWP filter. ORG_TARGET_DOC has a value of its
    ''' own that no case lists, so its filter is an empty string.
    ''' </summary>
    Enum FilterType
        ALL
        HWP
        HWP0
        TEXT
        LAWOpen
        LAWSave
        XML
        HWP_XML
        EXCEL
        ' Names the other parts use, after the first members so that their values stay (new names first, then the ones that stand for a member above).
        [ORG_TARGET_DOC]
        [AllFiles] = ALL
        [FileTypeOpenFilterLaw3] = LAWOpen
        [HWPX] = HWP
        [HWPX_Type] = HWP
        [HWP_FILE] = HWP
        [HwpDoc] = HWP
        [HwpFile] = HWP
        [HwpOrXml] = HWP_XML
        [LawFile] = LAWOpen
        [XLSX] = EXCEL
        [hwp_hwpx] = HWP
    End Enum
    Public Shared Function OpenFile(ByVal caption As String, ByVal filter As UtilUI.FilterType, ByRef filename As String) As System.Windows.Forms.DialogResult
        Dim dlg As New OpenFileDialog
        dlg.Filter = FilterString(filter)
        dlg.Title = caption
        ' The incoming filename preselects a name in the dialog. It is overwritten only on OK, so
        ' a cancel leaves the caller's value as it was.
        dlg.FileName = filename

        Dim dlgRst As System.Windows.Forms.DialogResult
        dlgRst = dlg.ShowDialog()

        If System.Windows.Forms.DialogResult.OK = dlgRst Then
            filename = dlg.FileName
        End If

        Return dlgRst
    End Function

    Public Shared Function OpenMultiFile(ByVal caption As String, ByVal filter As UtilUI.FilterType, ByRef filenames As String()) As System.Windows.Forms.DialogResult
        Dim dlg As New OpenFileDialog
        dlg.Multiselect = True
        dlg.Filter = FilterString(filter)
        dlg.Title = caption

        Dim dlgRst As System.Windows.Forms.DialogResult
        dlgRst = dlg.ShowDialog()

        If System.Windows.Forms.DialogResult.OK = dlgRst Then
            ' On cancel, filenames keeps whatever array the caller passed, which may be Nothing.
            filenames = dlg.FileNames
        End If

        Return dlgRst
    End Function


    ''' <summary>
    ''' svnm_othr is an optional output: pass a non-Nothing string to get back the same path with
    ''' the other HWP extension.
    ''' </summary>
    Public Shared Function SaveFile(ByVal desc As String, ByVal filter As UtilUI.FilterType, ByRef svnm_base As String, Optional ByRef svnm_othr As String = Nothing) As System.Windows.Forms.DialogResult

        Dim dlg As New SaveFileDialog
        dlg.Filter = FilterString(filter)
        dlg.Title = desc

        dlg.FileName = svnm_base
        Dim dlgRst As System.Windows.Forms.DialogResult = dlg.ShowDialog
        If System.Windows.Forms.DialogResult.OK = dlgRst Then
            svnm_base = dlg.FileName
            ' The loop runs at most once and exists only so that Exit Do can leave early. ".hwpx"
            ' is tried first because ".hwp" is also found inside it. For example, "D:\안.hwpx"
            ' gives "D:\안.hwp" and "D:\안.hwp" gives "D:\안.hwpx". A name with neither extension, or
            ' with one only at position 0, leaves svnm_othr unchanged.
            Do While svnm_othr IsNot Nothing 
                Dim index As Int32 = svnm_base.IndexOf(".hwpx" )
                If index > 0 Then
                    svnm_othr = svnm_base.Substring(0, index)
                    svnm_othr = svnm_othr & ".hwp"
                    Exit Do
                End If
                index = svnm_base.IndexOf(".hwp")
                If index > 0 Then
                    svnm_othr = svnm_base.Substring(0, index)
                    svnm_othr = svnm_othr & ".hwpx"
                End If
                Exit Do
            Loop
        End If

        Return dlgRst

    End Function

    Public Shared Function Print(ByRef printername As String) As System.Windows.Forms.DialogResult
        Dim doc As New Drawing.Printing.PrintDocument
        Dim dlg As New PrintDialog
        dlg.Document = doc

        Dim dlgRst As System.Windows.Forms.DialogResult
        dlgRst = dlg.ShowDialog()

        If System.Windows.Forms.DialogResult.OK = dlgRst Then
            ' The printer name is taken from the PrintDocument the dialog edited.
            printername = dlg.Document.PrinterSettings.PrinterName
        End If

        Return dlgRst
    End Function

    Public Shared Function FilterString(ByVal filter As UtilUI.FilterType) As String
        Dim strFilter As String = ""
        Select Case filter
            Case UtilUI.FilterType.HWP0
                ' HWP0 and HWP differ only in order: the first pair listed is the filter the
                ' dialog selects at start.
                strFilter = "한글 표준 문서(*.hwp)|*.hwp|한글문서(*.hwpx)|*.hwpx"
            Case UtilUI.FilterType.HWP
                strFilter = "한글 표준 문서(*.hwpx)|*.hwpx|한글문서(*.hwp)|*.hwp"
            Case UtilUI.FilterType.TEXT
                strFilter = "TEXT 문서(*.txt)|*.txt"
            Case UtilUI.FilterType.ALL
                strFilter = "All Files(*.*)|*.*"
            Case UtilUI.FilterType.LAWOpen
                ' The PG work saves 공포안 as .law3x and can still open a .law3 법령안. Every other work
                ' type saves .law3 and can also open .law files.
                If LawComGlobal.LawMainDataWorkType = LawMainDataWorkType.PG Then
                    strFilter = String.Format("공포안(*.law3x)|*.law3x|법령안(*.law3)|*.law3")
                Else
                    strFilter = String.Format("법령안(*.law3)|*.law3|법령안(*.law)|*.law")
                End If
            Case UtilUI.FilterType.LAWSave
                If LawComGlobal.LawMainDataWorkType = LawMainDataWorkType.PG Then
                    strFilter = "공포안(*.law3x)|*.law3x"
                Else
                    strFilter = "법령안(*.law3)|*.law3"
                End If
            Case UtilUI.FilterType.XML
                strFilter = "XML Files(*.xml)|*.xml"
            Case UtilUI.FilterType.HWP_XML
                strFilter = "법령원본 문서 (*.hwpx, *.hwp, *.xml)|*.hwpx;*.hwp;*.xml"
            Case UtilUI.FilterType.EXCEL
                strFilter = "Excel 통합 문서 (*.xls)|*.xls"
        End Select
        Return strFilter
    End Function
End Class
