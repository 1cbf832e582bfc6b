''' <summary>
''' Builds attached tables and attached documents from a current and a revised text and appends them
''' to RevCoreData. SetAttachedTable uses AttachedTableCreator and adds to m_byla_tbl_list, while
''' SetAttachedDocument uses AttachedDocumentMaker, tags the result with revPartType and adds to
''' m_bylf_doc_list. A Nothing result adds nothing. Thread interrupt and abort exceptions are
''' swallowed, so a cancelled build simply adds no entry.
''' </summary>
Public Class ATFMDocumentParser : Inherits DocumentParser

#Region "디폴트(생성자)"

    Sub New(ByVal revCoreData As RevCoreData, ByVal showLoading As Boolean)
        MyBase.revCoreData = revCoreData
        MyBase.showLoading = showLoading
    End Sub

#End Region

    Public Sub SetAttachedTable(ByVal curAttachedTable As String, ByVal revAttachedTable As String, ByVal lawKey As String, ByVal revPartType As LawEditor.FrameWork.Com.LawRevPartType, ByVal skipSameContents As Boolean)

        Try
            Dim attachedTableMaker As New AttachedTableCreator(revCoreData)

            Dim attachedTable = attachedTableMaker.MakeLawAttached(curAttachedTable, revAttachedTable, lawKey, revPartType, skipSameContents)
            If attachedTable IsNot Nothing Then
                revCoreData.m_byla_tbl_list.Add(attachedTable)
            End If
        Catch ex As System.Threading.ThreadInterruptedException
        Catch ex As System.Threading.ThreadAbortException
        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    Public Sub SetAttachedDocument(ByVal curAttachedDoc As String, ByVal revAttachedDoc As String, ByVal lawKey As String, ByVal revPartType As LawEditor.FrameWork.Com.LawRevPartType, ByVal skipSameContents As Boolean)
        Try
            Dim attachedDocMaker As AttachedDocumentMaker = New AttachedDocumentMaker(revCoreData)

            Dim attachedDoc As AttachedTable = attachedDocMaker.MakeLawAttached(curAttachedDoc, revAttachedDoc, lawKey, revPartType, skipSameContents)

            If attachedDoc IsNot Nothing Then
                attachedDoc.LawRevPartType = revPartType
                revCoreData.m_bylf_doc_list.Add(attachedDoc)
            End If
        Catch ex As System.Threading.ThreadInterruptedException
        Catch ex As System.Threading.ThreadAbortException
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

End Class
