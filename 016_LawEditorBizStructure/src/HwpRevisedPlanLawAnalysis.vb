' Declares a law-analysis subclass of HwpRevisedPlanAnalysis and three data holders for check
' findings. ErrorCollectData records one finding with its text, type, LawPart and position values.
' OmitPartAndData pairs a LawPart with IndexData entries, each a part type, number and sub-number.
Imports LawEditor.FrameWork.Com
Imports LawEditor.FrameWork.HwpControl

Public Class HwpRevisedPlanLawAnalysis
    Inherits HwpRevisedPlanAnalysis

    Dim HwpCtrlUtil As LEHwpEdit

    ''' <summary>
    '''     新規用コンストラクタ
    ''' </summary>
    Public Sub New()
        ' Runs only the base class's parameterless construction and sets no state of its own.
        MyBase.New()

    End Sub

    ''' <summary>
    '''     通常用コンストラクタ
    ''' </summary>
    Public Sub New(ByVal _PlanType As LawContentPlanType _
                   , ByVal _LawName As String _
                   , ByVal _topType As LawTopType _
                   , ByVal _DocMapType As LawType _
                   , ByVal _doc_MapName As String _
                   , ByVal _RevType As LawRevType _
                   , ByVal _docm_tecn As String)
    End Sub

End Class


#Region " エラー収集用データクラス "

Public Class ErrorCollectData
    Public Property documentType As String          '法律/告示/記載要領 等の文書種別
    Public Property chekProcessType As CheckProcessType '指摘事項が発生した工程種別(法令の各チェック工程)

    Public Property errorType As IndexErrorType     '指摘事項
    Public Property errorTypedesc As String     '指摘事項の説明文
    Public Property LawData As LawPart '指摘対象となった法令データ
    Public Property errorIndexDesc As String        'エラー個所の格納
    Public Property AdditionalDesc As String        '個別指摘事項
    Public Property errorIndexKey As String         '指摘事項の連結文字列
    Public Property errorDesc As String             'エラー説明用内容
    Public Property linkUrl As String               'システムの各画面へのリンク情報
    Public Property WorkDocumentDetType As LawWorkDetType    '改正履歴区分

    ''' <summary>
    ''' The four position values all start at 0 until a caller assigns them.
    ''' </summary>
    Public Property m_pos_list As Integer = 0 'データオブジェクト内部位置情報
    Public Property m_pos_para As Integer = 0 'データオブジェクト内部位置情報
    Public Property stPos As Integer = 0 'データオブジェクト内部位置情報
    Public Property length As Integer = 0 'データオブジェクト内部位置情報

    Public Property viewType As LawViewType '現行・改正文の指定
    ''' <summary>
    ''' Starts False, so a new record is unflagged until set.
    ''' </summary>
    Public Property has_error As Boolean = False
End Class

#End Region

Public Class IndexData
    Public Property idxType As LawPartType
    Public Property idxno As Integer
    Public Property idxsubno As Integer
End Class

Public Class OmitPartAndData
    Public Property errorLawPart As LawPart
    ''' <summary>
    ''' Has no initializer, so it is Nothing until a list is assigned; add entries only afterwards.
    ''' </summary>
    Public Property indexNoList As List(Of IndexData)
End Class
