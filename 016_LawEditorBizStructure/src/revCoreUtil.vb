' Builds a document string of the requested output kind from the revision data held in m_rev_data.
' The first getHwp reads a fixed file under the application's tmp folder for the two KaiseiAnn
' kinds. It then either returns that file's data as read or passes it through the parser's
' updateColoring. For other kinds, both overloads delegate to HwpRevisedCommand or
' HwpRevisedCompareTable, and the first overload also uses LawUtil. The second getHwp works on
' document data supplied by the caller and opens no file. m_rev_data must be assigned before
' calling either method for any kind that reads it.
Imports LawEditor.FrameWork.Com
Imports LawEditor.FrameWork.HwpControl
Imports System.IO
Imports System.Threading
''' <summary>
''' 改正文の生成ユーティリティークラス
''' </summary>
''' <remarks>
''' 使用例(TOPメニューの改正文選択時)
''' <example>
''' Dim objRevCoreUtil As New revCoreUtil
''' Dim sHwp As String
''' sHwp = objRevCoreUtil.getHwp
''' UtilHwp.Create(sHwp)
'''</example>
''' </remarks>
Public NotInheritable Class revCoreUtil
    ''' <summary>
    ''' Nothing in this class assigns this field, so callers must set it before getHwp for any kind
    ''' that reads it.
    ''' </summary>
    Friend m_rev_data As RevCoreData

    ''' <summary>
    ''' HWPのの文字列を取得するメソッド
    ''' </summary>
    ''' <param name="sMainContType">出力形式（省略可）デフォルト：改正案HWP</param>
    ''' <returns>HWPの文字列</returns>
    ''' <remarks>
    ''' <example>
    ''' Dim objRevCoreUtil As New revCoreUtil
    ''' Dim sHwp As String
    ''' sHwp = objRevCoreUtil.getHwp
    ''' UtilHwp.Create(sHwp)
    ''' </example>
    ''' </remarks>
    Public Function getHwp(Optional ByVal sMainContType As LawWorkDetType = LawWorkDetType.KaiseiAnn,
                           Optional ByVal lawViewType As LawViewType = LawViewType.KAKUTEI_KOUSIN,
                           Optional ByVal bHwpDataOnly As Boolean = False,
                           Optional ByVal reqHwpData As String = Nothing) As String
        ' The result stays "" for kinds with empty branches or no branch, and when a thread
        ' interrupt or abort is caught and swallowed.
        Dim sRevCont As String = ""
        Dim sHwpData As String = ""

        Dim objLEHwpEdit As New LEHwpEdit
        objLEHwpEdit.UtilHwp.Clear() '起動直後にHWP核が生成されるため、新規作成前に一度クリア

        Try
            '今後アリバイ対策ということでHWP形式での読み込みも想定して
            Select Case sMainContType
                Case LawWorkDetType.aryNumChapter

                Case LawWorkDetType.KaiseiKijiAll

                Case LawWorkDetType.KaiseiKijiJo
                Case LawWorkDetType.KaiseiKijiKou
                Case LawWorkDetType.KaiseiKijiGou

                Case LawWorkDetType.KaiseiAnn
                    '改正アリバイ案条文
                    objLEHwpEdit.UtilHwp.Open(Application.StartupPath & "\tmp\curJo.hwp", UtilHwpCtrl.OpenModeType.modeReadOnly)
                    sHwpData = objLEHwpEdit.UtilHwp.GetData()
                    ' True skips updateColoring and returns the file data unchanged; False colors
                    ' it with the parser chosen by the same kind.
                    If bHwpDataOnly = False Then
                        sRevCont = Me.m_rev_data.getDocumentParser(sMainContType).updateColoring(sHwpData, False, True)
                    Else
                        sRevCont = sHwpData
                    End If
                ' Same steps as KaiseiAnn, but reads revJo.hwp and uses the parser for KaiseiAnn2.
                Case LawWorkDetType.KaiseiAnn2
                    '改正アリバイ案(改正後)
                    objLEHwpEdit.UtilHwp.Open(Application.StartupPath & "\tmp\revJo.hwp", UtilHwpCtrl.OpenModeType.modeReadOnly)
                    sHwpData = objLEHwpEdit.UtilHwp.GetData()
                    If bHwpDataOnly = False Then
                        sRevCont = Me.m_rev_data.getDocumentParser(sMainContType).updateColoring(sHwpData, False, True)
                    Else
                        sRevCont = sHwpData
                    End If
                ' This is the only branch that uses lawViewType.
                Case LawWorkDetType.CompareAnn
                    Dim revContCoreRepeal As New HwpRevisedCommand
                    sRevCont = revContCoreRepeal.getRevContHwp(Me.m_rev_data, lawViewType)

                Case LawWorkDetType.CompareTable
                    '新旧対照表形式で改正案をセット(出力用)
                    Dim oddCol As New HwpRevisedCompareTable()
                    'base64エンコードされていないので第２、第３引数をスルーしてPASS
                    sRevCont = oddCol.makesCompareTableDocs(Me.m_rev_data, False, "", reqHwpData)
                ' This kind ignores the editor and file and builds its content from m_rev_data
                ' alone.
                Case LawWorkDetType.HeiseiKaiseiBefor
                    sRevCont = LawUtil.getLawContent(Me.m_rev_data)
                Case LawWorkDetType.Khm

            End Select
        Catch ETi As ThreadInterruptedException
        Catch ETa As ThreadAbortException

        Catch ex As Exception
            Throw ex
        Finally
            ' Dispose sits in Finally, so the editor object is released on every path, including a
            ' failed Open, swallowed interrupts and rethrown exceptions.
            objLEHwpEdit.Dispose()
        End Try

        Return sRevCont
    End Function


    ''' <summary>
    ''' mainから改正報(HWP対照表)を組み立てるメソッド
    ''' </summary>
    ''' <param name="sHwpData">空のHWPデータ</param>
    ''' <returns>HWPの文字列</returns>
    ''' <remarks>
    ''' </remarks>
    Public Function getHwp(ByVal sHwpData As String, Optional ByVal sMainContType As LawWorkDetType = LawWorkDetType.KaiseiAnn) As String
        ' This overload creates no editor and reads no file, and only the two KaiseiAnn branches
        ' use sHwpData. Any kind without a body here returns "", including HeiseiKaiseiBefor,
        ' which has no branch.
        Dim sRevCont As String = ""
        '今後アリバイ対策ということでHWP形式での読み込みも想定して
        Select Case sMainContType
            Case LawWorkDetType.aryNumChapter

            Case LawWorkDetType.KaiseiKijiAll

            Case LawWorkDetType.KaiseiKijiJo
            Case LawWorkDetType.KaiseiKijiKou
            Case LawWorkDetType.KaiseiKijiGou

            ' This is the same parser call with the same flags as the first overload, so raw data
            ' from getHwp with bHwpDataOnly True can be colored here later.
            Case LawWorkDetType.KaiseiAnn
                '改正アリバイ案条文
                sRevCont = Me.m_rev_data.getDocumentParser(sMainContType).updateColoring(sHwpData, False, True)

            Case LawWorkDetType.KaiseiAnn2
                '改正アリバイ案(改正後)
                sRevCont = Me.m_rev_data.getDocumentParser(sMainContType).updateColoring(sHwpData, False, True)

            Case LawWorkDetType.CompareAnn
                Dim revContCoreRepeal As New HwpRevisedCommand
                ' Unlike the first overload, no lawViewType is passed.
                sRevCont = revContCoreRepeal.getRevContHwp(Me.m_rev_data)

            ' Unlike the first overload, no reqHwpData argument is passed.
            Case LawWorkDetType.CompareTable
                '新旧対照表形式で改正案をセット(出力用)
                Dim oddCol As New HwpRevisedCompareTable()
                'base64エンコードされていないので第２、第３引数をスルーしてPASS
                sRevCont = oddCol.makesCompareTableDocs(Me.m_rev_data, False, "")

            ' Khm is listed but empty, so it returns "".
            Case LawWorkDetType.Khm

        End Select

        Return sRevCont
    End Function


End Class
