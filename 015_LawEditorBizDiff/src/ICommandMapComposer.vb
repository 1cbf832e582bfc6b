' Defines a base class whose members are all Overridable and empty, so derived classes supply the
' real splitting, locating and editing of law parts for reverse-modification command groups. The
' protected lists and core data are state shared by those overrides. Only the result list is
' created here; the other fields stay Nothing until a derived class assigns them. Without
' overrides, the two functions return Nothing and the subs change nothing.
Imports LawEditor.FrameWork
Imports LawEditor.Biz.Structure
Imports LawEditor.Biz.Structure.View

Public Class ICommandMapComposer

#Region "変数"
    ''' <summary>逆修正結果（逆修正時ののコマンド群）</summary>
    Protected m_rev_rslt_data As New List(Of RevCommandGroup)
#End Region

#Region "定数"
#End Region

#Region "プロパティ"
    ''' <summary>変更前コンテキストリスト</summary>
    ''' <remarks>コンパイラの生成するDiffのParentに対応する</remarks>
    Protected m_ori_ctxt_list As List(Of LawPart)
    ''' <summary>変更後コンテキストリスト</summary>
    ''' <remarks>コンパイラの生成するDiffのSelfに対応する</remarks>
    Protected m_mod_ctxt_list As List(Of LawPart)
    ''' <summary>
    ''' Core data for the reverse modification; no value is assigned in this class, so it is Nothing
    ''' until a derived class sets it.
    ''' </summary>
    Protected m_rev_core_data As RevCoreData

    ''' <summary>
    ''' 法令または誤記修正のとき、法令iソースの更新をスキップするかどうか
    ''' </summary>
    Public m_skip_upd_lawi As Boolean = False
#End Region

#Region "逆修正について"
    '　以下オーバーライドする！

#Region "分割項目内容による分割"

    ''' <summary>条項号構造を分割し、リスト化する</summary>
    ''' <param name="indexdesc">条項号構造</param>
    ''' <returns>帯構造分割項目リスト</returns>
    Public Overridable Function splitIndexPattern(indexdesc As String) As List(Of String)
    End Function

    ''' <summary>指定された位置にある法令文書の位置を返す(分割項目内容すべて対応版)</summary>
    ''' <param name="revGroup">逆修正グループ</param>
    ''' <param name="commandPart">逆修正定位</param>
    ''' <param name="splitIndexList">分割項目内容</param>
    ''' <param name="isCurrent">変更前true/変更後false</param>
    ''' <param name="exceptMove">移動を無効にするかのフラグ</param>
    ''' <returns>文書部位</returns>
    Public Overridable Function getIndexPart(revGroup As RevCommandGroup, commandPart As RevCommandPart, splitIndexList As List(Of String), isCurrent As Boolean, Optional exceptMove As Boolean = False) As LawPart
    End Function
#End Region

#End Region

#Region "編集について"
    '　以下オーバーライドする！

#Region "改正"

#Region "部分改正"
    ''' <summary>
    ''' revLaw is ByRef, so an override may replace the caller's part object itself; setAllRevision
    ''' takes its part ByVal and can only change the object it is given.
    ''' </summary>
    Public Overridable Sub setPartRevision(ByRef revLaw As LawPart, commandPart As RevCommandPart, wordChangeList As List(Of WordChanges))
    End Sub
#End Region

#Region "全部改正"
    Public Overridable Sub setAllRevision(revLaw As LawPart, commandPart As RevCommandPart, contentsList As List(Of String))
    End Sub
#End Region

#End Region

#Region "追加"
    ''' <summary>
    ''' pLaw and contentsList are ByRef, so an override may hand back a different part or content
    ''' list to the caller.
    ''' </summary>
    Public Overridable Sub setCreation(ByRef pLaw As LawPart, revGroup As RevCommandGroup, commandPart As RevCommandPart, ByRef contentsList As List(Of String), lawIdx As Integer, isNew As Boolean)
    End Sub
#End Region

#Region "削除"
    ''' <summary>
    ''' curLaw is ByRef, so an override can replace the caller's reference to the deleted part.
    ''' </summary>
    Public Overridable Sub setDeletion(ByRef curLaw As LawPart, commandPart As RevCommandPart)
    End Sub
#End Region

#Region "移動"
    ''' <summary>
    ''' This and the next two move handlers share one signature: the part, passed ByRef, plus the
    ''' destination index description as a string.
    ''' </summary>
    Public Overridable Sub setMovement(ByRef curLaw As LawPart, commandPart As RevCommandPart, moveIndexDesc As String)
    End Sub

    Public Overridable Sub setEtcToHang(ByRef curLaw As LawPart, commandPart As RevCommandPart, moveIndexDesc As String)
    End Sub

    Public Overridable Sub setHangToEtc(ByRef curLaw As LawPart, commandPart As RevCommandPart, moveIndexDesc As String)
    End Sub
#End Region

#End Region

End Class
