Imports LawEditor.Biz.Structure
Imports LawEditor.FrameWork.Com
Imports LawEditor.Util.Com

''' <summary>
''' The pieces of revision command wording that the command writers of 015 take from this part:
''' the particle after a cited index, and whether a list of items counts as wholly new.
''' </summary>
Public Class RevisionWordingTests
    Inherits KoreanCultureTests

    <Fact>
    Public Sub TheParticleOfACitedIndexFollowsItsLastSyllable()
        ' The command writers ask for the object particle (을/를) and the direction particle (으로/로).
        Dim pair As String(,) = RevisionCompareDefine.APPEND_JOSA_TRANS_PAIR
        Assert.Equal("을", ContextContentsUtil.getPostPosition("제3항", pair, ContextContentsUtil.enumJosaType.krEUL))
        Assert.Equal("를", ContextContentsUtil.getPostPosition("제2조", pair, ContextContentsUtil.enumJosaType.krEUL))
        Assert.Equal("으로", ContextContentsUtil.getPostPosition("제3항", pair, ContextContentsUtil.enumJosaType.krRO))
        Assert.Equal("로", ContextContentsUtil.getPostPosition("제1호", ContextContentsUtil.enumJosaType.krRO))
    End Sub

    Private Shared Function Part(ByVal type As LawPartType, ByVal connected As Boolean, ByVal parent As LawPart) As LawPart
        Dim item As New LawPart With {.m_indx_type = type, .m_has_conn = connected, .m_pppp_lawi = parent}
        If parent IsNot Nothing Then parent.m_child_list.Add(item)
        Return item
    End Function

    <Fact>
    Public Sub ItemsCountAsAllNewOnlyWhenTheirParagraphIsKeptAndNoneOfThemIs()
        Dim util As New RevisionOthrUtil
        Dim paragraph As LawPart = Part(LawPartType.HA, True, Nothing)
        Dim first As LawPart = Part(LawPartType.HO, False, paragraph)
        Dim second As LawPart = Part(LawPartType.HO, False, paragraph)
        Assert.True(util.isNewLawAllHo(first))

        ' One item kept from the current law, a paragraph that is itself new, or a part that is
        ' not an item: not all new.
        second.m_has_conn = True
        Assert.False(util.isNewLawAllHo(first))
        second.m_has_conn = False
        paragraph.m_has_conn = False
        Assert.False(util.isNewLawAllHo(first))
        paragraph.m_has_conn = True
        Assert.False(util.isNewLawAllHo(paragraph))
    End Sub

End Class
