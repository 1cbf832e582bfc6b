' Records used by the title-order check. One record is a ranked pattern. The other is one article
' paired with a pattern, carrying the rank it should have and its actual article number, so the
' two can be compared.
#Region "Imports"

Imports LawEditor.FrameWork.Com.UIData
Imports LawEditor.Biz.Structure

Imports LawEditor.FrameWork.com
Imports LawEditor.FrameWork.Com.RevisionCompareDefine
Imports LawEditor.FrameWork.Com.InfNamespace
#End Region

''' <summary>
''' Order is the rank used for sorting. Term is the regular expression matched against article text.
''' </summary>
Public Class CheckTitleBaseData
    Public Property Code As String
    Public Property Order As Integer
    Public Property Term As String

    Public Sub New(Code As String, Order As Integer, Term As String)
        Me.Code = Code
        Me.Order = Order
        Me.Term = Term
    End Sub
    Public Sub New()
    End Sub
End Class

''' <summary>
''' FindTerm is the text that the pattern matched in the article.
''' </summary>
Public Class CheckTitleTargetData

    Public Property OrderBase As Integer
    Public Property OrderTarget As Integer
    Public Property FindTerm As String
    Public BaseData As CheckTitleBaseData
    Public LawPart As LawPart

    Public Sub New(BaseData As CheckTitleBaseData, LawPart As LawPart, FindTerm As String)

        Me.BaseData = BaseData
        Me.LawPart = LawPart

        Me.OrderBase = BaseData.Order
        ' The article's item number is the order actually found in the document. The part must be
        ' a LawPartDtl, or the cast throws.
        Me.OrderTarget = DirectCast(LawPart, LawPartDtl).m_item_mno
        Me.FindTerm = FindTerm
    End Sub
End Class


Public Structure bundleRevData
End Structure
