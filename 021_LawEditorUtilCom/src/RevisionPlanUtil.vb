' PlanItem holds one revision-plan context entry: its type, HWP data, text and a begin/end
' paragraph range. ContextContentsUtil.getPostPosition picks a particle from a symbol table by
' calling UtilString.getPostPosition. When that call leaves blnJosaAppend True, it scans the
' string from the end, skipping half-width digits and operators. If the first other character is
' an opening bracket, it asks the law-content web service about that character and reruns the
' lookup on the returned JSON.
Imports LawEditor.FrameWork
Imports LawEditor.FrameWork.Com
Imports LawEditor.FrameWork.Com.HwpCom
Imports LawEditor.Biz.Structure

Public Class PlanItem
    Public Sub New()
        Me.RevPlanContextType = RevionPlanContextType.None
        Me.RevPlanContextHwpData = ""
        ' Both paragraph bounds at -1 mean no range is set, matching the property defaults.
        Me.RevPlanContextBeginPara = -1

        Me.RevPlanContextEndPara = -1

        Me.RevPlanContextText = String.Empty

    End Sub
    Public Sub New(ByVal contextType As RevionPlanContextType, ByVal HwpData As String, Optional ByVal intBeginPara As Integer = -1, Optional ByVal intEndPara As Integer = -1, Optional ByVal contentText As String = "")
        Me.RevPlanContextType = contextType
        Me.RevPlanContextHwpData = HwpData
        Me.RevPlanContextBeginPara = intBeginPara
        Me.RevPlanContextEndPara = intEndPara
        Me.RevPlanContextText = contentText
    End Sub
    Public Property RevPlanContextType() As RevionPlanContextType
    Public Property RevPlanContextText() As String
    Public Property RevPlanContextHwpData() As String
    Public Property RevPlanContextBeginPara() As Integer = -1
    Public Property RevPlanContextEndPara() As Integer = -1

    Private _HasATFMAttachedText As Boolean = True
    ''' <summary>
    ''' No type is declared, so this property is Object; it starts as True.
    ''' </summary>
    Public Property HasATFMAttachedText()
        Get
            Return Me._HasATFMAttachedText
        End Get
        Set(ByVal value)
            Me._HasATFMAttachedText = value
        End Set
    End Property
End Class

''' <summary>
''' 編集前上位項目名称、条文番号取得関連クラス
''' </summary>
Public Class ContextContentsUtil

    ''' <summary>
    ''' Row of RevisionCompareDefine.APPEND_JOSA_TRANS_PAIR that getPostPosition picks from.
    ''' </summary>
    Public Enum enumJosaType
        krEUL = 0
        krRO = 4
    End Enum

    Public Shared Function getPostPosition(ByVal str As String, ByVal index As Integer) As String
        Return getPostPosition(str, RevisionCompareDefine.APPEND_JOSA_TRANS_PAIR, index)
    End Function

    ''' <summary>
    ''' Starts as an empty result, which is returned if the first lookup throws.
    ''' </summary>
    Public Shared Function getPostPosition(ByVal str As String, ByVal symbols As String(,), ByVal index As Integer) As String
        Dim blnJosaAppend As Boolean = False
        Dim strResultString As String = ""

        Try
            Dim strUtilStr As String = ""
            Dim chrType As CHAR_TYPE

            strResultString = UtilString.getPostPosition(str, symbols, index, blnJosaAppend)

            If blnJosaAppend = True Then

                '条某項の辞書引き
                Dim strCheckStr As String = ""

                ' For "ab12", '2' and '1' are skipped if rated as half-width digits; 'b' then
                ' stops the loop and strCheckStr stays empty.
                For j As Integer = str.Length - 1 To 0 Step -1
                    strUtilStr = ""
                    chrType = 0

                    '終端から一文字ずつ戻って調べる
                    strUtilStr = str.Substring(j, 1)
                    chrType = UtilString.checkCharType(strUtilStr)

                    '数字と演算子以外のとき
                    If chrType = CHAR_TYPE.CHAR_HALF_NUM Or chrType = CHAR_TYPE.CHAR_OPERATOR Then
                    Else
                        If chrType = CHAR_TYPE.CHAR_KAKKO_START Then

                            strCheckStr = strUtilStr

                        End If
                        Exit For
                    End If
                Next

                ' Only a closing scan that stops on an opening bracket reaches the web service;
                ' empty or all-digit strings never do.
                If strCheckStr.Trim.Length > 0 Then
                    Dim Obj As New HttpWebHelper(HttpWebHelper.HttpWebHelperType.HIGHER_POSITION_JOSPA, HttpWebHelper.HttpWebServerType.LAWCONTENT)
                    Obj.WebParameter.Add("CH_VALUE", strCheckStr)
                    Dim table As DataTable = Obj.HttpWebRequest()
                    ' With no table, the first lookup's result stands; an empty table throws on
                    ' Rows(0) and is caught below.
                    If table Is Nothing = False Then
                        'JSON取得
                        Dim JSON As String = table.Rows(0).Item(0)
                        ' Same symbols and index as the first call, so this result replaces it.
                        strResultString = UtilString.getPostPosition(JSON, symbols, index, blnJosaAppend)
                    End If
                End If
            End If

        Catch ex As Exception
            ' The error is only logged; the method still returns the last result set.
            UtilLog.DateLog(ex)

        End Try

        Return strResultString
    End Function


End Class
