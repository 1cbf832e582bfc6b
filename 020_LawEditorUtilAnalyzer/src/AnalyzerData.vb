' Builds the input for an analyzer run from a workspace list and one law's view data: a
' RevCoreData filled with the law's header fields, plus the HWP document strings for the current
' text (TREATY), revised text (CABINET), revision content and new original document. The
' constructor works in a fixed order: it may first reset the law's revision type from the two
' texts, then copies the header fields through SetLawRootMainList, then picks the document strings
' by view type. GetHwpData reads the four strings from one sub data. For most analyzer types it
' also rewrites three of them through SetImgTreatAsCharAll, reusing a single LEHwpEdit.
Imports LawEditor.FrameWork.Com

''' <summary>
''' analyzerの元となるクラスを構築するためのクラス
''' </summary>
Public Class AnalyzerData
    Public Property workspaceDataList As LawEditor.Biz.Structure.View.LawViewMainList
    Public Property ViewMainLawData As LawEditor.Biz.Structure.View.LawViewMainLawData
    Public Property revCoreData As LawEditor.Biz.Structure.RevCoreData
    Public Property viewType As LawEditor.FrameWork.Com.LawViewType
    Public Property m_subw_type As LawEditor.FrameWork.Com.LawWorkDetType


    ''' <summary>
    ''' In current and original views this holds the TREATY document and HwpRevHwpData the CABINET
    ''' one; HwpRevContHwpData is ALLDOCM there but the revision command document in other views,
    ''' and HwpNewOrgHwpData is always NEWLAWDOCM.
    ''' </summary>
    Public Property HwpCurHwpData As String
    Public Property HwpCurUCtrl As LawEditor.FrameWork.HwpControl.UtilHwpCtrl
    Public Property HwpRevHwpData As String
    Public Property HwpRevUCtrl As LawEditor.FrameWork.HwpControl.UtilHwpCtrl
    Public Property HwpWorkUCtrl As LawEditor.FrameWork.HwpControl.UtilHwpCtrl
    Public Property HwpRevContHwpData As String
    Public Property HwpNewOrgHwpData As String
    Public Property analyzerType As LawEditor.FrameWork.Com.LawAnalyzerType

    Public Property IsSingleExec As Boolean
    Public Property SingleLawKey As String

    Public Sub New(ByVal LawAnalyzerType As LawEditor.FrameWork.Com.LawAnalyzerType, _
                   ByVal workspaceDataList As LawEditor.Biz.Structure.View.LawViewMainList, _
                   ByVal LawViewMainLawData As LawEditor.Biz.Structure.View.LawViewMainLawData, _
                   ByVal LawViewType As FrameWork.Com.LawViewType, _
                   ByVal LawWorkDetType As FrameWork.Com.LawWorkDetType)

        Me.analyzerType = LawAnalyzerType
        Me.viewType = LawViewType
        Me.m_subw_type = LawWorkDetType
        Me.workspaceDataList = workspaceDataList
        Me.ViewMainLawData = LawViewMainLawData

        ' The core data is built on the same workspace list, and its m_is_othr_tab flag is taken
        ' from the law's isTabeob.
        Me.revCoreData = New LawEditor.Biz.Structure.RevCoreData(workspaceDataList)
        Me.revCoreData.m_is_othr_tab = LawViewMainLawData.isTabeob

        If workspaceDataList.LawMainDataType = LawEditor.FrameWork.Com.LawMainDataWorkType.CurrentWKSP Then
            ' This runs before SetLawRootMainList, so any SHINKI or HAISHI value it writes into
            ' LawRevType is what ends up in revCoreData.m_rev_type.
            SetMainDataLawRevType(Me.ViewMainLawData)
        End If

        SetLawRootMainList(Me.revCoreData, LawViewMainLawData, LawViewType, LawWorkDetType)

        Dim subDataMAIN As Biz.Structure.View.LawViewMainLawDataSub

        Select Case LawViewType
            Case FrameWork.Com.LawViewType.CurrentView, FrameWork.Com.LawViewType.OriginalView
                subDataMAIN = Me.ViewMainLawData.LawViewLawSubUtil(LawViewType).GetLawData
                ' The four properties are passed ByRef, so Visual Basic writes the values
                ' GetHwpData assigns back into them when the call returns.
                GetHwpData(subDataMAIN, Me.HwpCurHwpData, Me.HwpRevHwpData, Me.HwpRevContHwpData, Me.HwpNewOrgHwpData)

                If Not workspaceDataList.IsTestData Then
                    ' For these two types with real data, the current and revised strings are both
                    ' replaced by one raw document: TREATY if it is non-empty, else CABINET; if
                    ' both are empty the GetHwpData values stay. Example: TREATY empty and CABINET
                    ' "x" gives both "x". This also replaces any converted text GetHwpData
                    ' produced for TSourceCombHantei.
                    If LawAnalyzerType = FrameWork.Com.LawAnalyzerType.TSourceHirohITemonoHantei Or _
                       LawAnalyzerType = FrameWork.Com.LawAnalyzerType.TSourceCombHantei Then
                        If subDataMAIN.LawViewHwpData(LawWorkDetType.TREATY).HwpData IsNot Nothing AndAlso _
                           subDataMAIN.LawViewHwpData(LawWorkDetType.TREATY).HwpData.Length > 0 Then
                            Me.HwpCurHwpData = subDataMAIN.LawViewHwpData(LawWorkDetType.TREATY).HwpData
                            Me.HwpRevHwpData = subDataMAIN.LawViewHwpData(LawWorkDetType.TREATY).HwpData
                        ElseIf subDataMAIN.LawViewHwpData(LawWorkDetType.CABINET).HwpData IsNot Nothing AndAlso _
                               subDataMAIN.LawViewHwpData(LawWorkDetType.CABINET).HwpData.Length > 0 Then
                            Me.HwpCurHwpData = subDataMAIN.LawViewHwpData(LawWorkDetType.CABINET).HwpData
                            Me.HwpRevHwpData = subDataMAIN.LawViewHwpData(LawWorkDetType.CABINET).HwpData
                        End If
                    End If
                Else
                    ' With test data the strings just read, already converted where the analyzer
                    ' type calls for it, are stored back into the HwpDataTest slot of the matching
                    ' sub type.
                    subDataMAIN.LawViewHwpData(LawWorkDetType.TREATY).HwpDataTest = Me.HwpCurHwpData
                    subDataMAIN.LawViewHwpData(LawWorkDetType.CABINET).HwpDataTest = Me.HwpRevHwpData
                    subDataMAIN.LawViewHwpData(LawWorkDetType.ALLDOCM).HwpDataTest = Me.HwpRevContHwpData
                    subDataMAIN.LawViewHwpData(LawWorkDetType.NEWLAWDOCM).HwpDataTest = Me.HwpNewOrgHwpData
                End If
            Case Else
                ' Every other view reads the CurrentView sub data but takes only the revision
                ' command and new original documents, so HwpCurHwpData and HwpRevHwpData keep
                ' their default Nothing.
                subDataMAIN = Me.ViewMainLawData.LawViewLawSubUtil(FrameWork.Com.LawViewType.CurrentView).GetLawData
                Me.HwpRevContHwpData = subDataMAIN.LawViewHwpDataRevisionCommand.HwpData
                Me.HwpNewOrgHwpData = subDataMAIN.LawViewHwpData(LawWorkDetType.NEWLAWDOCM).HwpData
        End Select

    End Sub

    ''' <summary>
    ''' シングル実行時に改正形式・改正内容を変更
    ''' </summary>
    Private Sub SetMainDataLawRevType(ByVal ViewMainLawData As Biz.Structure.View.LawViewMainLawData)

        ' Acts only for the current view with SakuseiIdouHantei or SakuseiHantei, and only when
        ' the TREATY document is an HWP file. It loads the CABINET and TREATY documents into two
        ' editors and compares their plain text. An empty current text with a non-empty revised
        ' one gives SHINKI. A non-empty current text with an empty revised one gives HAISHI,
        ' except for the ALLDOCM and NEWLAWDOCM sub types. TAISYOHOU is never overwritten, and
        ' when both texts are empty or both are non-empty the type is left unchanged.
        If Me.viewType = LawEditor.FrameWork.Com.LawViewType.CurrentView Then
            If Me.analyzerType = LawEditor.FrameWork.Com.LawAnalyzerType.SakuseiIdouHantei Or _
                   Me.analyzerType = LawEditor.FrameWork.Com.LawAnalyzerType.SakuseiHantei Then

                Dim subDataMAIN As Biz.Structure.View.LawViewMainLawDataSub
                subDataMAIN = ViewMainLawData.LawViewLawSubUtil(LawEditor.FrameWork.Com.LawViewType.CurrentView).GetLawData

                If subDataMAIN.LawViewHwpData(LawEditor.FrameWork.Com.LawWorkDetType.TREATY).LawViewDataFileType = LawEditor.FrameWork.Com.LawViewDataFileType.HWP Then
                    ' Using disposes both editors on every path out, including the early Returns
                    ' below.
                    Using RevHwpData As New FrameWork.HwpControl.LEHwpEdit, _
                        CurHwpData As New FrameWork.HwpControl.LEHwpEdit

                        Try

                            RevHwpData.SetData(subDataMAIN.LawViewHwpData(LawWorkDetType.CABINET).HwpData)
                            CurHwpData.SetData(subDataMAIN.LawViewHwpData(LawWorkDetType.TREATY).HwpData)

                            Dim RevDataText As String = RevHwpData.UtilHwp.GetText(False)
                            Dim CurDataText As String = CurHwpData.UtilHwp.GetText(False)

                            ' Trim makes whitespace-only text count as empty, so " " with revised
                            ' "abc" still gives SHINKI.
                            If CurDataText Is Nothing OrElse CurDataText.Trim.Length = 0 Then
                                If RevDataText IsNot Nothing AndAlso RevDataText.Trim.Length > 0 Then
                                    If ViewMainLawData.LawRevType <> FrameWork.Com.LawRevType.TAISYOHOU Then
                                        ViewMainLawData.LawRevType = FrameWork.Com.LawRevType.SHINKI
                                    End If
                                    Return
                                End If
                            End If

                            If RevDataText Is Nothing OrElse RevDataText.Trim.Length = 0 Then
                                If CurDataText IsNot Nothing AndAlso CurDataText.Trim.Length > 0 Then
                                    If ViewMainLawData.LawRevType <> FrameWork.Com.LawRevType.TAISYOHOU Then
                                        If Me.m_subw_type <> LawWorkDetType.ALLDOCM AndAlso _
                                           Me.m_subw_type <> LawWorkDetType.NEWLAWDOCM Then
                                            ViewMainLawData.LawRevType = FrameWork.Com.LawRevType.HAISHI
                                        End If
                                    End If

                                    Return
                                End If
                            End If

                            If RevDataText Is Nothing OrElse RevDataText.Trim.Length = 0 Then
                                If CurDataText IsNot Nothing AndAlso CurDataText.Trim.Length = 0 Then
                                    'おかしい
                                End If
                            End If

                        Catch ex As System.Threading.ThreadAbortException
                        Catch ex As System.Threading.ThreadInterruptedException
                        Catch ex As Exception
                            Throw ex
                        End Try

                    End Using
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Shared and without null checks, so both revCoreData and ViewMainLawData must be set. The
    ''' header fields are copied one to one, and the view type and work sub type given by the caller
    ''' are recorded alongside them.
    ''' </summary>
    Public Shared Sub SetLawRootMainList(ByVal revCoreData As LawEditor.Biz.Structure.RevCoreData, _
                                     ByVal ViewMainLawData As LawEditor.Biz.Structure.View.LawViewMainLawData, _
                                     ByVal LawViewType As FrameWork.Com.LawViewType, _
                                     ByVal LawWorkDetType As FrameWork.Com.LawWorkDetType)
        revCoreData.m_doc_name = ViewMainLawData.LawName
        revCoreData.m_docm_grp = ViewMainLawData.LawTopType
        revCoreData.m_docm_type = ViewMainLawData.LawType
        revCoreData.m_docm_subn = ViewMainLawData.LawCPTOFINM
        revCoreData.m_docm_etcn = ViewMainLawData.LawLawTypeEtcName
        revCoreData.LawId = ViewMainLawData.LawLSID
        revCoreData.m_pub_no = ViewMainLawData.LawANCNO
        revCoreData.m_pub_date = ViewMainLawData.LawANCDate
        revCoreData.m_efrc_date = ViewMainLawData.LawEFDate
        revCoreData.m_rev_type = ViewMainLawData.LawRevType

        revCoreData.m_view_type = LawViewType
        revCoreData.m_newm_doc = LawWorkDetType

    End Sub

    ''' <summary>
    ''' 【参照】全ての文字列をHWPファイルTreatAsCharで保存
    ''' </summary>
    Public Sub SetImgTreatAsCharAll(ByVal reqHwpCtrl As LawEditor.FrameWork.HwpControl.LEHwpEdit, ByRef sHwpData As String)
        ' A law's XML body (a downloaded other law's) is no HWP document: it stays as it is, for the XML parser.
        If sHwpData IsNot Nothing AndAlso sHwpData.StartsWith("<?xml") Then Return
        '文書のデータをセットする
        reqHwpCtrl.UtilHwp.Clear()
        ' Clear comes first because GetHwpData reuses one editor for three documents, and content
        ' from the previous call must not remain. sHwpData is reassigned only at the end, so if
        ' any step throws, the caller's string is left unchanged.
        reqHwpCtrl.UtilHwp.SetData(sHwpData)

        'Treat As Charを無効にする
        reqHwpCtrl.UtilHwp.SetCtrlObjectTreatAsCharAll(True)

        'HwpDataを取得
        sHwpData = reqHwpCtrl.UtilHwp.GetData
    End Sub

    Public Sub GetHwpData(ByVal LawDataSub As LawEditor.Biz.Structure.View.LawViewMainLawDataSub, _
                           ByRef CurHwpData As String, ByRef RevHwpData As String, ByRef RevContHwpData As String, ByRef NewOrgHwpData As String)

        ' With no sub data the ByRef arguments keep whatever values they had on entry.
        If LawDataSub Is Nothing Then Return

        CurHwpData = LawDataSub.LawViewHwpData(LawWorkDetType.TREATY).HwpData
        RevHwpData = LawDataSub.LawViewHwpData(LawWorkDetType.CABINET).HwpData
        RevContHwpData = LawDataSub.LawViewHwpData(LawWorkDetType.ALLDOCM).HwpData

        '新旧対照作成ボタンで起動した場合もある為、オリジナル新規（溜塗り）文書も取得する
        NewOrgHwpData = LawDataSub.LawViewHwpData(LawWorkDetType.NEWLAWDOCM).HwpData

        ' The three TSource types listed keep the raw strings. Every other type converts the
        ' current, revised and revision content documents, while the new original document always
        ' stays raw.
        Select Case Me.analyzerType

            Case LawEditor.FrameWork.Com.LawAnalyzerType.TSourceHirohITemonoHantei, _
                 LawEditor.FrameWork.Com.LawAnalyzerType.TSourceTaseiHantei, _
                 LawEditor.FrameWork.Com.LawAnalyzerType.TSourceDisplayIdo

            Case Else

                Using tHwp As New FrameWork.HwpControl.LEHwpEdit
                    ' Each conversion has its own Try with an empty Catch, so a failure on one
                    ' document leaves that string as read and the next document is still
                    ' processed.
                    Try
                        Try
                            SetImgTreatAsCharAll(tHwp, CurHwpData)
                        Catch ex As Exception

                        End Try
                        Try
                            SetImgTreatAsCharAll(tHwp, RevHwpData)
                        Catch ex As Exception

                        End Try
                        Try
                            SetImgTreatAsCharAll(tHwp, RevContHwpData)
                        Catch ex As Exception

                        End Try
                    Catch ex As System.Threading.ThreadAbortException
                    Catch ex As System.Threading.ThreadInterruptedException
                    Catch ex As Exception
                        Throw ex
                    End Try
                End Using

        End Select

    End Sub

End Class
