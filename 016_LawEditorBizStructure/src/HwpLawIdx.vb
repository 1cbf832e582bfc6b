' Holds one position in a structured legal text as a stack of numbered levels, from HwpFyunNo at
' the top through HwpJoNo and HwpHangNo down to HwpSeSeMokNo, with HwpIdxType naming the level the
' position itself sits at. Numbers are loaded from a LawPart node and its parents (setLawPart),
' cleared below a level (InitNo), or copied from another instance (CopyIdx, CopyParentIdx).
' AllHwpLawIdxEquals and HwpLawIdxEquals return 1 for a match, a code above 1 for the first level
' where this position comes earlier, or 0. getAllCont uses that comparison to collect document
' text from the stored caret position, and the Get* methods render the position as text.
Imports LawEditor.FrameWork.Resource
Imports LawEditor.FrameWork.HwpControl

Public Class HwpLawIdx
  ''' <summary>
  ''' The level this position sits at. The &lt;, &gt; and &gt;= tests in this class treat
  ''' LawPartType values as rising from NAME_AD through JA, JE, GW, JO, HA, HO, MO, SHO, SMO and
  ''' SSHO to SSMO, with deeper levels comparing greater.
  ''' </summary>
  Public Property HwpIdxType As FrameWork.Com.LawPartType
  ''' <summary>
  ''' Most levels keep a main number and a sub number. HwpLawIdxEquals skips the top four levels
  ''' while their main number is 0, and InitNo and RemoveJang produce that 0 by clearing.
  ''' </summary>
  Public Property HwpFyunNo As Integer
  Public Property HwpFyunSubNo As Integer
  Public Property HwpJangNo As Integer
  Public Property HwpJangSubNo As Integer
  Public Property HwpJerlNo As Integer
  Public Property HwpJerlSubNo As Integer
  Public Property HwpKwanNo As Integer
  Public Property HwpKwanSubNo As Integer
  Public Property HwpJoNo As Integer
  Public Property HwpJoSubNo As Integer
  Public Property HwpHangNo As Integer
  Public Property HwpHoNo As Integer
  Public Property HwpHoSubNo As Integer
  Public Property HwpMokNo As Integer
  Public Property HwpSeHoNo As Integer
  Public Property HwpSeHoSubNo As Integer
  Public Property HwpSeMokNo As Integer
  Public Property HwpSeSeHoNo As Integer
  Public Property HwpSeSeHoSubNo As Integer
  Public Property HwpSeSeMokNo As Integer

  ''' <summary>
  ''' Caret position (list, paragraph, offset) of this index in the editor. getAllCont starts its
  ''' scan here and puts the caret back here on each exit.
  ''' </summary>
  Public Property nHwpList As Integer
  Public Property nHwpPos As Integer
  Public Property nHwpPara As Integer

  ''' <summary>
  ''' Display symbol for the current level, refreshed from GetIdxSymbol at the end of the
  ''' thirteen-argument SetHwpLawIdx.
  ''' </summary>
  Public Property m_indx_symb As String
  Public Property m_item_mno As Integer    ' 항목번호
  Public Property m_item_sno As Integer    ' 항목보조번호

  Public Property IdxCont As String
  ''' <summary>
  ''' Text gathered by getAllCont: the paragraphs from this position up to the first one that starts
  ''' a later position, joined with no separator.
  ''' </summary>
  Public Property IdxAllCont As String

  ''' <summary>
  '''  조부터 호까지 위치값을 비교한다 
  ''' </summary>
  ''' <returns>2 : 앞이후 1 : 조부터 호까지 일치, 0 일치 위치 알수 없다</returns>
  Public Function AllHwpLawIdxEquals(ByVal compareHwpLawIdx As HwpLawIdx)


    ' Compares every level of this index against compareHwpLawIdx. The result is 1 when the type
    ' and all twenty numbers agree, or when this index is a JO whose HwpJoNo and HwpJoSubNo match.
    ' Results 2 to 15 mean this index comes first, and the code names the first level that
    ' differs: 2 for HwpFyunNo, 3 for HwpFyunSubNo, and so on down to 15 for HwpMokNo. Any other
    ' case gives 0.
    Dim intIsEqule = 0
    ' The full match also needs the same HwpIdxType. With identical numbers, this HA against an
    ' argument JO gives 0, while this JO against an argument HA gives 1 through the next branch.
    If HwpIdxType = compareHwpLawIdx.HwpIdxType And
        HwpFyunNo = compareHwpLawIdx.HwpFyunNo And
        HwpFyunSubNo = compareHwpLawIdx.HwpFyunSubNo And
        HwpJangNo = compareHwpLawIdx.HwpJangNo And
        HwpJangSubNo = compareHwpLawIdx.HwpJangSubNo And
        HwpJerlNo = compareHwpLawIdx.HwpJerlNo And
        HwpJerlSubNo = compareHwpLawIdx.HwpJerlSubNo And
        HwpKwanNo = compareHwpLawIdx.HwpKwanNo And
        HwpKwanSubNo = compareHwpLawIdx.HwpKwanSubNo And
        HwpJoNo = compareHwpLawIdx.HwpJoNo And
        HwpJoSubNo = compareHwpLawIdx.HwpJoSubNo And
        HwpHangNo = compareHwpLawIdx.HwpHangNo And
        HwpHoNo = compareHwpLawIdx.HwpHoNo And
        HwpHoSubNo = compareHwpLawIdx.HwpHoSubNo And
        HwpMokNo = compareHwpLawIdx.HwpMokNo And
        HwpSeHoNo = compareHwpLawIdx.HwpSeHoNo And
        HwpSeHoSubNo = compareHwpLawIdx.HwpSeHoSubNo And
        HwpSeMokNo = compareHwpLawIdx.HwpSeMokNo And
        HwpSeSeHoNo = compareHwpLawIdx.HwpSeSeHoNo And
        HwpSeSeHoSubNo = compareHwpLawIdx.HwpSeSeHoSubNo And
        HwpSeSeMokNo = compareHwpLawIdx.HwpSeSeMokNo Then

      intIsEqule = 1
    ElseIf HwpIdxType = FrameWork.Com.LawPartType.JO And
        HwpJoNo = compareHwpLawIdx.HwpJoNo And
        HwpJoSubNo = compareHwpLawIdx.HwpJoSubNo Then

      intIsEqule = 1
    ElseIf HwpFyunNo < compareHwpLawIdx.HwpFyunNo Then
      intIsEqule = 2
    ElseIf HwpFyunNo = compareHwpLawIdx.HwpFyunNo And
        HwpFyunSubNo < compareHwpLawIdx.HwpFyunSubNo Then
      intIsEqule = 3
    ElseIf HwpFyunNo = compareHwpLawIdx.HwpFyunNo And
        HwpFyunSubNo = compareHwpLawIdx.HwpFyunSubNo And
        HwpJangNo < compareHwpLawIdx.HwpJangNo Then

      intIsEqule = 4
    ElseIf HwpFyunNo = compareHwpLawIdx.HwpFyunNo And
        HwpFyunSubNo = compareHwpLawIdx.HwpFyunSubNo And
        HwpJangNo = compareHwpLawIdx.HwpJangNo And
        HwpJangSubNo < compareHwpLawIdx.HwpJangSubNo Then

      intIsEqule = 5
    ElseIf HwpFyunNo = compareHwpLawIdx.HwpFyunNo And
        HwpFyunSubNo = compareHwpLawIdx.HwpFyunSubNo And
        HwpJangNo = compareHwpLawIdx.HwpJangNo And
        HwpJangSubNo = compareHwpLawIdx.HwpJangSubNo And
        HwpJerlNo < compareHwpLawIdx.HwpJerlNo Then

      intIsEqule = 6
    ElseIf HwpFyunNo = compareHwpLawIdx.HwpFyunNo And
        HwpFyunSubNo = compareHwpLawIdx.HwpFyunSubNo And
        HwpJangNo = compareHwpLawIdx.HwpJangNo And
        HwpJangSubNo = compareHwpLawIdx.HwpJangSubNo And
        HwpJerlNo = compareHwpLawIdx.HwpJerlNo And
        HwpJerlSubNo < compareHwpLawIdx.HwpJerlSubNo Then
      intIsEqule = 7
    ElseIf HwpFyunNo = compareHwpLawIdx.HwpFyunNo And
        HwpFyunSubNo = compareHwpLawIdx.HwpFyunSubNo And
        HwpJangNo = compareHwpLawIdx.HwpJangNo And
        HwpJangSubNo = compareHwpLawIdx.HwpJangSubNo And
        HwpJerlNo = compareHwpLawIdx.HwpJerlNo And
        HwpJerlSubNo = compareHwpLawIdx.HwpJerlSubNo And
        HwpKwanNo < compareHwpLawIdx.HwpKwanNo Then
      intIsEqule = 8
    ElseIf HwpFyunNo = compareHwpLawIdx.HwpFyunNo And
        HwpFyunSubNo = compareHwpLawIdx.HwpFyunSubNo And
        HwpJangNo = compareHwpLawIdx.HwpJangNo And
        HwpJangSubNo = compareHwpLawIdx.HwpJangSubNo And
        HwpJerlNo = compareHwpLawIdx.HwpJerlNo And
        HwpJerlSubNo = compareHwpLawIdx.HwpJerlSubNo And
        HwpKwanNo = compareHwpLawIdx.HwpKwanNo And
        HwpKwanSubNo < compareHwpLawIdx.HwpKwanSubNo Then
      intIsEqule = 9
    ElseIf HwpFyunNo = compareHwpLawIdx.HwpFyunNo And
        HwpFyunSubNo = compareHwpLawIdx.HwpFyunSubNo And
        HwpJangNo = compareHwpLawIdx.HwpJangNo And
        HwpJangSubNo = compareHwpLawIdx.HwpJangSubNo And
        HwpJerlNo = compareHwpLawIdx.HwpJerlNo And
        HwpJerlSubNo = compareHwpLawIdx.HwpJerlSubNo And
        HwpKwanNo = compareHwpLawIdx.HwpKwanNo And
        HwpKwanSubNo = compareHwpLawIdx.HwpKwanSubNo And
        HwpJoNo < compareHwpLawIdx.HwpJoNo Then
      intIsEqule = 10
    ElseIf HwpFyunNo = compareHwpLawIdx.HwpFyunNo And
        HwpFyunSubNo = compareHwpLawIdx.HwpFyunSubNo And
        HwpJangNo = compareHwpLawIdx.HwpJangNo And
        HwpJangSubNo = compareHwpLawIdx.HwpJangSubNo And
        HwpJerlNo = compareHwpLawIdx.HwpJerlNo And
        HwpJerlSubNo = compareHwpLawIdx.HwpJerlSubNo And
        HwpKwanNo = compareHwpLawIdx.HwpKwanNo And
        HwpKwanSubNo = compareHwpLawIdx.HwpKwanSubNo And
        HwpJoNo = compareHwpLawIdx.HwpJoNo And
        HwpJoSubNo < compareHwpLawIdx.HwpJoSubNo Then
      intIsEqule = 11
    ElseIf HwpFyunNo = compareHwpLawIdx.HwpFyunNo And
        HwpFyunSubNo = compareHwpLawIdx.HwpFyunSubNo And
        HwpJangNo = compareHwpLawIdx.HwpJangNo And
        HwpJangSubNo = compareHwpLawIdx.HwpJangSubNo And
        HwpJerlNo = compareHwpLawIdx.HwpJerlNo And
        HwpJerlSubNo = compareHwpLawIdx.HwpJerlSubNo And
        HwpKwanNo = compareHwpLawIdx.HwpKwanNo And
        HwpKwanSubNo = compareHwpLawIdx.HwpKwanSubNo And
        HwpJoNo = compareHwpLawIdx.HwpJoNo And
        HwpJoSubNo = compareHwpLawIdx.HwpJoSubNo And
        HwpHangNo < compareHwpLawIdx.HwpHangNo Then
      intIsEqule = 12
    ElseIf HwpFyunNo = compareHwpLawIdx.HwpFyunNo And
        HwpFyunSubNo = compareHwpLawIdx.HwpFyunSubNo And
        HwpJangNo = compareHwpLawIdx.HwpJangNo And
        HwpJangSubNo = compareHwpLawIdx.HwpJangSubNo And
        HwpJerlNo = compareHwpLawIdx.HwpJerlNo And
        HwpJerlSubNo = compareHwpLawIdx.HwpJerlSubNo And
        HwpKwanNo = compareHwpLawIdx.HwpKwanNo And
        HwpKwanSubNo = compareHwpLawIdx.HwpKwanSubNo And
        HwpJoNo = compareHwpLawIdx.HwpJoNo And
        HwpJoSubNo = compareHwpLawIdx.HwpJoSubNo And
        HwpHangNo = compareHwpLawIdx.HwpHangNo And
        HwpHoNo < compareHwpLawIdx.HwpHoNo Then
      intIsEqule = 13
    ElseIf HwpFyunNo = compareHwpLawIdx.HwpFyunNo And
        HwpFyunSubNo = compareHwpLawIdx.HwpFyunSubNo And
        HwpJangNo = compareHwpLawIdx.HwpJangNo And
        HwpJangSubNo = compareHwpLawIdx.HwpJangSubNo And
        HwpJerlNo = compareHwpLawIdx.HwpJerlNo And
        HwpJerlSubNo = compareHwpLawIdx.HwpJerlSubNo And
        HwpKwanNo = compareHwpLawIdx.HwpKwanNo And
        HwpKwanSubNo = compareHwpLawIdx.HwpKwanSubNo And
        HwpJoNo = compareHwpLawIdx.HwpJoNo And
        HwpJoSubNo = compareHwpLawIdx.HwpJoSubNo And
        HwpHangNo = compareHwpLawIdx.HwpHangNo And
        HwpHoNo = compareHwpLawIdx.HwpHoNo And
        HwpHoSubNo < compareHwpLawIdx.HwpHoSubNo Then
      intIsEqule = 14
    ElseIf HwpFyunNo = compareHwpLawIdx.HwpFyunNo And
        HwpFyunSubNo = compareHwpLawIdx.HwpFyunSubNo And
        HwpJangNo = compareHwpLawIdx.HwpJangNo And
        HwpJangSubNo = compareHwpLawIdx.HwpJangSubNo And
        HwpJerlNo = compareHwpLawIdx.HwpJerlNo And
        HwpJerlSubNo = compareHwpLawIdx.HwpJerlSubNo And
        HwpKwanNo = compareHwpLawIdx.HwpKwanNo And
        HwpKwanSubNo = compareHwpLawIdx.HwpKwanSubNo And
        HwpJoNo = compareHwpLawIdx.HwpJoNo And
        HwpJoSubNo = compareHwpLawIdx.HwpJoSubNo And
        HwpHangNo = compareHwpLawIdx.HwpHangNo And
        HwpHoNo = compareHwpLawIdx.HwpHoNo And
        HwpHoSubNo = compareHwpLawIdx.HwpHoSubNo And
        HwpMokNo < compareHwpLawIdx.HwpMokNo Then
      intIsEqule = 15
    Else
      ' Reached when this index is greater at the first differing level, when the numbers differ
      ' only in HwpSeHoNo or below, or when only the types differ and this index is not a JO.
      intIsEqule = 0
    End If
    Return intIsEqule
  End Function

  ''' <summary>
  ''' 조문에서 같은 위치인지 비교한다
  ''' </summary>
  Public Function HwpLawIdxEquals(ByVal compareHwpLawIdx As HwpLawIdx)
    ' Position test used by getAllCont. Before comparing, it normalises HwpHangNo on both this
    ' instance and compareHwpLawIdx, and both objects keep the changed values after the call. It
    ' returns 1 for the same place. It returns 2 to 9 when this index comes first at one of the
    ' top four levels, and 10 to 21 when it comes first at a level from HwpJoNo down to
    ' HwpSeSeMokNo. Otherwise it returns 0.
    Dim intIsEqule = 0

    '1항 이하의 항은 조로 처리
    If HwpIdxType = FrameWork.Com.LawPartType.HA And HwpHangNo <= 1 Then
      HwpIdxType = FrameWork.Com.LawPartType.JO
      HwpHangNo = 1
    End If
    ' The argument's HwpHangNo is likewise raised to 1 when it is an HA numbered 1 or below.
    If compareHwpLawIdx.HwpIdxType = FrameWork.Com.LawPartType.HA And compareHwpLawIdx.HwpHangNo <= 1 Then
      compareHwpLawIdx.HwpIdxType = FrameWork.Com.LawPartType.HA
      compareHwpLawIdx.HwpHangNo = 1
    End If

    ' A JO index, or any type deeper than HA, with HwpHangNo 0 is treated as sitting in Hang 1.
    ' Text before the first numbered Hang therefore compares equal to Hang 1 at that level.
    ' Example: an HO at Jo 4, Hang 0, Ho 2 becomes Jo 4, Hang 1, Ho 2.
    If HwpIdxType = LawEditor.FrameWork.Com.LawPartType.JO And HwpHangNo = 0 Then
      HwpHangNo = 1
    ElseIf HwpIdxType > LawEditor.FrameWork.Com.LawPartType.HA And HwpHangNo = 0 Then
      HwpHangNo = 1
    End If

    ' Same normalisation for the argument, written into the caller's object.
    If compareHwpLawIdx.HwpIdxType = LawEditor.FrameWork.Com.LawPartType.JO And compareHwpLawIdx.HwpHangNo = 0 Then
      compareHwpLawIdx.HwpHangNo = 1
    ElseIf compareHwpLawIdx.HwpIdxType > LawEditor.FrameWork.Com.LawPartType.HA And compareHwpLawIdx.HwpHangNo = 0 Then
      compareHwpLawIdx.HwpHangNo = 1
    End If

    ' 부칙 항이후 이동은 부칙위치로 이동
    If HwpFyunNo > 0 Then
      If HwpFyunNo < compareHwpLawIdx.HwpFyunNo Then
        intIsEqule = 2
        Return intIsEqule
      ElseIf HwpFyunNo = compareHwpLawIdx.HwpFyunNo And
          HwpFyunSubNo < compareHwpLawIdx.HwpFyunSubNo Then
        intIsEqule = 3
        Return intIsEqule
      ElseIf HwpFyunNo = compareHwpLawIdx.HwpFyunNo And
          HwpFyunSubNo = compareHwpLawIdx.HwpFyunSubNo Then
        ' A NAME_AD index matches any position inside the same HwpFyunNo and HwpFyunSubNo,
        ' whatever lies below it.
        If HwpIdxType = FrameWork.Com.LawPartType.NAME_AD Then
          intIsEqule = 1
          Return intIsEqule
        End If
      End If
    End If

    If HwpFyunNo = compareHwpLawIdx.HwpFyunNo And HwpFyunSubNo = compareHwpLawIdx.HwpFyunSubNo Then
      ' The same pattern one level down, applied only when both indexes share HwpFyunNo and
      ' HwpFyunSubNo. It returns 4 or 5 when this HwpJangNo or HwpJangSubNo is smaller, and 1 when
      ' this is a JA index in the same Jang.
      If HwpJangNo > 0 Then
        If HwpJangNo < compareHwpLawIdx.HwpJangNo Then
          intIsEqule = 4
          Return intIsEqule
        ElseIf HwpJangNo = compareHwpLawIdx.HwpJangNo And
            HwpJangSubNo < compareHwpLawIdx.HwpJangSubNo Then
          intIsEqule = 5
          Return intIsEqule
        ElseIf HwpJangNo = compareHwpLawIdx.HwpJangNo And
            HwpJangSubNo = compareHwpLawIdx.HwpJangSubNo Then
          If HwpIdxType = FrameWork.Com.LawPartType.JA Then
            intIsEqule = 1
            Return intIsEqule
          End If
        End If
      End If
    End If

    If HwpFyunNo = compareHwpLawIdx.HwpFyunNo And
        HwpFyunSubNo = compareHwpLawIdx.HwpFyunSubNo And
        HwpJangNo = compareHwpLawIdx.HwpJangNo And
        HwpJangSubNo = compareHwpLawIdx.HwpJangSubNo Then
      ' Jerl level, requiring every higher number to be equal. It returns 6 or 7 when this index
      ' is smaller, and 1 for a JE index in the same Jerl.
      If HwpJerlNo > 0 Then
        If HwpJerlNo < compareHwpLawIdx.HwpJerlNo Then
          intIsEqule = 6
          Return intIsEqule
        ElseIf HwpJerlNo = compareHwpLawIdx.HwpJerlNo And
            HwpJerlSubNo < compareHwpLawIdx.HwpJerlSubNo Then
          intIsEqule = 7
          Return intIsEqule
        ElseIf HwpJerlNo = compareHwpLawIdx.HwpJerlNo And
            HwpJerlSubNo = compareHwpLawIdx.HwpJerlSubNo Then
          If HwpIdxType = FrameWork.Com.LawPartType.JE Then
            intIsEqule = 1
            Return intIsEqule
          End If
        End If
      End If
    End If

    If HwpFyunNo = compareHwpLawIdx.HwpFyunNo And
        HwpFyunSubNo = compareHwpLawIdx.HwpFyunSubNo And
        HwpJangNo = compareHwpLawIdx.HwpJangNo And
        HwpJangSubNo = compareHwpLawIdx.HwpJangSubNo And
        HwpJerlNo = compareHwpLawIdx.HwpJerlNo And
        HwpJerlSubNo = compareHwpLawIdx.HwpJerlSubNo Then
      ' Kwan level. It returns 8 or 9, or 1 for a GW index. Example: this GW with HwpKwanNo 2
      ' against an argument in Kwan 3, under the same Fyun, Jang and Jerl, returns 8.
      If HwpKwanNo > 0 Then
        If HwpKwanNo < compareHwpLawIdx.HwpKwanNo Then
          intIsEqule = 8
          Return intIsEqule
        ElseIf HwpKwanNo = compareHwpLawIdx.HwpKwanNo And
            HwpKwanSubNo < compareHwpLawIdx.HwpKwanSubNo Then
          intIsEqule = 9
          Return intIsEqule
        ElseIf HwpKwanNo = compareHwpLawIdx.HwpKwanNo And
            HwpKwanSubNo = compareHwpLawIdx.HwpKwanSubNo Then
          If HwpIdxType = FrameWork.Com.LawPartType.GW Then
            intIsEqule = 1
            Return intIsEqule
          End If
        End If
      End If
    End If

    ' An index above JO that got this far neither matched nor came first at its own levels, so it
    ' gives 0 instead of being compared on Jo numbers. Example: a JA index whose HwpJangNo is
    ' greater than the argument's.
    If HwpIdxType < FrameWork.Com.LawPartType.JO Then
      intIsEqule = 0
      Return intIsEqule
    End If

    ' From here only HwpJoNo and the levels below it are compared. HwpFyunNo to HwpKwanSubNo are
    ' no longer examined, so two Jo positions under different upper levels can still return 1 or a
    ' code of 10 and above.
    If HwpIdxType = compareHwpLawIdx.HwpIdxType And
        HwpJoNo = compareHwpLawIdx.HwpJoNo And
        HwpJoSubNo = compareHwpLawIdx.HwpJoSubNo And
        HwpHangNo = compareHwpLawIdx.HwpHangNo And
        HwpHoNo = compareHwpLawIdx.HwpHoNo And
        HwpHoSubNo = compareHwpLawIdx.HwpHoSubNo And
        HwpMokNo = compareHwpLawIdx.HwpMokNo And
        HwpSeHoNo = compareHwpLawIdx.HwpSeHoNo And
        HwpSeHoSubNo = compareHwpLawIdx.HwpSeHoSubNo And
        HwpSeMokNo = compareHwpLawIdx.HwpSeMokNo And
        HwpSeSeHoNo = compareHwpLawIdx.HwpSeSeHoNo And
        HwpSeSeHoSubNo = compareHwpLawIdx.HwpSeSeHoSubNo And
        HwpSeSeMokNo = compareHwpLawIdx.HwpSeSeMokNo Then


      intIsEqule = 1
    ElseIf HwpIdxType = FrameWork.Com.LawPartType.JO And
        HwpJoNo = compareHwpLawIdx.HwpJoNo And
        HwpJoSubNo = compareHwpLawIdx.HwpJoSubNo Then

      intIsEqule = 1
    ElseIf HwpJoNo < compareHwpLawIdx.HwpJoNo Then
      '조
      intIsEqule = 10
    ElseIf HwpJoNo = compareHwpLawIdx.HwpJoNo And
        HwpJoSubNo < compareHwpLawIdx.HwpJoSubNo Then
      '의
      intIsEqule = 11
    ElseIf HwpJoNo = compareHwpLawIdx.HwpJoNo And
        HwpJoSubNo = compareHwpLawIdx.HwpJoSubNo And
        HwpHangNo < compareHwpLawIdx.HwpHangNo Then
      '항
      intIsEqule = 12
    ElseIf HwpJoNo = compareHwpLawIdx.HwpJoNo And
        HwpJoSubNo = compareHwpLawIdx.HwpJoSubNo And
        HwpHangNo = compareHwpLawIdx.HwpHangNo And
        HwpHoNo < compareHwpLawIdx.HwpHoNo Then
      '호
      intIsEqule = 13
    ElseIf HwpJoNo = compareHwpLawIdx.HwpJoNo And
        HwpJoSubNo = compareHwpLawIdx.HwpJoSubNo And
        HwpHangNo = compareHwpLawIdx.HwpHangNo And
        HwpHoNo = compareHwpLawIdx.HwpHoNo And
        HwpHoSubNo < compareHwpLawIdx.HwpHoSubNo Then
      ' 의
      intIsEqule = 14
    ElseIf HwpJoNo = compareHwpLawIdx.HwpJoNo And
          HwpJoSubNo = compareHwpLawIdx.HwpJoSubNo And
          HwpHangNo = compareHwpLawIdx.HwpHangNo And
          HwpHoNo = compareHwpLawIdx.HwpHoNo And
          HwpHoSubNo = compareHwpLawIdx.HwpHoSubNo And
          HwpMokNo < compareHwpLawIdx.HwpMokNo Then
      ' 목
      intIsEqule = 15
    ElseIf HwpJoNo = compareHwpLawIdx.HwpJoNo And
          HwpJoSubNo = compareHwpLawIdx.HwpJoSubNo And
          HwpHangNo = compareHwpLawIdx.HwpHangNo And
          HwpHoNo = compareHwpLawIdx.HwpHoNo And
          HwpHoSubNo = compareHwpLawIdx.HwpHoSubNo And
          HwpMokNo = compareHwpLawIdx.HwpMokNo And
          HwpSeHoNo < compareHwpLawIdx.HwpSeHoNo Then
      '세호
      intIsEqule = 16
    ElseIf HwpJoNo = compareHwpLawIdx.HwpJoNo And
          HwpJoSubNo = compareHwpLawIdx.HwpJoSubNo And
          HwpHangNo = compareHwpLawIdx.HwpHangNo And
          HwpHoNo = compareHwpLawIdx.HwpHoNo And
          HwpHoSubNo = compareHwpLawIdx.HwpHoSubNo And
          HwpMokNo = compareHwpLawIdx.HwpMokNo And
          HwpSeHoNo = compareHwpLawIdx.HwpSeHoNo And
          HwpSeHoSubNo < compareHwpLawIdx.HwpSeHoSubNo Then
      ' 의
      intIsEqule = 17
    ElseIf HwpJoNo = compareHwpLawIdx.HwpJoNo And
          HwpJoSubNo = compareHwpLawIdx.HwpJoSubNo And
          HwpHangNo = compareHwpLawIdx.HwpHangNo And
          HwpHoNo = compareHwpLawIdx.HwpHoNo And
          HwpHoSubNo = compareHwpLawIdx.HwpHoSubNo And
          HwpMokNo = compareHwpLawIdx.HwpMokNo And
          HwpSeHoNo = compareHwpLawIdx.HwpSeHoNo And
          HwpSeHoSubNo = compareHwpLawIdx.HwpSeHoSubNo And
          HwpSeMokNo < compareHwpLawIdx.HwpSeMokNo Then
      '세목
      intIsEqule = 18
    ElseIf HwpJoNo = compareHwpLawIdx.HwpJoNo And
          HwpJoSubNo = compareHwpLawIdx.HwpJoSubNo And
          HwpHangNo = compareHwpLawIdx.HwpHangNo And
          HwpHoNo = compareHwpLawIdx.HwpHoNo And
          HwpHoSubNo = compareHwpLawIdx.HwpHoSubNo And
          HwpMokNo = compareHwpLawIdx.HwpMokNo And
          HwpSeHoNo = compareHwpLawIdx.HwpSeHoNo And
          HwpSeHoSubNo = compareHwpLawIdx.HwpSeHoSubNo And
          HwpSeMokNo = compareHwpLawIdx.HwpSeMokNo And
          HwpSeSeHoNo < compareHwpLawIdx.HwpSeSeHoNo Then
      ' 세세호
      intIsEqule = 19
    ElseIf HwpJoNo = compareHwpLawIdx.HwpJoNo And
          HwpJoSubNo = compareHwpLawIdx.HwpJoSubNo And
          HwpHangNo = compareHwpLawIdx.HwpHangNo And
          HwpHoNo = compareHwpLawIdx.HwpHoNo And
          HwpHoSubNo = compareHwpLawIdx.HwpHoSubNo And
          HwpMokNo = compareHwpLawIdx.HwpMokNo And
          HwpSeHoNo = compareHwpLawIdx.HwpSeHoNo And
          HwpSeHoSubNo = compareHwpLawIdx.HwpSeHoSubNo And
          HwpSeMokNo = compareHwpLawIdx.HwpSeMokNo And
          HwpSeSeHoNo = compareHwpLawIdx.HwpSeSeHoNo And
          HwpSeSeHoSubNo < compareHwpLawIdx.HwpSeSeHoSubNo Then
      ' 의
      intIsEqule = 20
    ElseIf HwpJoNo = compareHwpLawIdx.HwpJoNo And
             HwpJoSubNo = compareHwpLawIdx.HwpJoSubNo And
             HwpHangNo = compareHwpLawIdx.HwpHangNo And
             HwpHoNo = compareHwpLawIdx.HwpHoNo And
             HwpHoSubNo = compareHwpLawIdx.HwpHoSubNo And
             HwpMokNo = compareHwpLawIdx.HwpMokNo And
             HwpSeHoNo = compareHwpLawIdx.HwpSeHoNo And
             HwpSeHoSubNo = compareHwpLawIdx.HwpSeHoSubNo And
             HwpSeMokNo = compareHwpLawIdx.HwpSeMokNo And
             HwpSeSeHoNo = compareHwpLawIdx.HwpSeSeHoNo And
             HwpSeSeHoSubNo = compareHwpLawIdx.HwpSeSeHoSubNo And
             HwpSeSeMokNo < compareHwpLawIdx.HwpSeSeMokNo Then
      '세세목
      intIsEqule = 21
    Else
      ' Also reached when this index lies after the argument, or when the numbers agree but the
      ' types differ and this index is not a JO.
      intIsEqule = 0
    End If

    Return intIsEqule

  End Function

  ''' <summary>
  ''' Zeroes the main and sub numbers of level sField and of every level below it, keeping the
  ''' levels above. Example: HO keeps HwpFyunNo to HwpHangNo and clears HwpHoNo to HwpSeSeMokNo,
  ''' while NAME_AD clears all twenty. HwpIdxType, the caret fields and the m_* fields are left
  ''' alone, and a type not listed clears nothing.
  ''' </summary>
  Public Sub InitNo(ByVal sField As FrameWork.Com.LawPartType)
    Select Case sField
      Case LawEditor.FrameWork.Com.LawPartType.NAME_AD
        HwpFyunNo = 0
        HwpFyunSubNo = 0
        HwpJangNo = 0
        HwpJangSubNo = 0
        HwpJerlNo = 0
        HwpJerlSubNo = 0
        HwpKwanNo = 0
        HwpKwanSubNo = 0
        HwpJoNo = 0
        HwpJoSubNo = 0
        HwpHangNo = 0
        HwpHoNo = 0
        HwpHoSubNo = 0
        HwpMokNo = 0
        HwpSeHoNo = 0
        HwpSeHoSubNo = 0
        HwpSeMokNo = 0
        HwpSeSeHoNo = 0
        HwpSeSeHoSubNo = 0
        HwpSeSeMokNo = 0
      Case LawEditor.FrameWork.Com.LawPartType.JA
        HwpJangNo = 0
        HwpJangSubNo = 0
        HwpJerlNo = 0
        HwpJerlSubNo = 0
        HwpKwanNo = 0
        HwpKwanSubNo = 0
        HwpJoNo = 0
        HwpJoSubNo = 0
        HwpHangNo = 0
        HwpHoNo = 0
        HwpHoSubNo = 0
        HwpMokNo = 0
        HwpSeHoNo = 0
        HwpSeHoSubNo = 0
        HwpSeMokNo = 0
        HwpSeSeHoNo = 0
        HwpSeSeHoSubNo = 0
        HwpSeSeMokNo = 0
      Case LawEditor.FrameWork.Com.LawPartType.JE
        HwpJerlNo = 0
        HwpJerlSubNo = 0
        HwpKwanNo = 0
        HwpKwanSubNo = 0
        HwpJoNo = 0
        HwpJoSubNo = 0
        HwpHangNo = 0
        HwpHoNo = 0
        HwpHoSubNo = 0
        HwpMokNo = 0
        HwpSeHoNo = 0
        HwpSeHoSubNo = 0
        HwpSeMokNo = 0
        HwpSeSeHoNo = 0
        HwpSeSeHoSubNo = 0
        HwpSeSeMokNo = 0
      Case LawEditor.FrameWork.Com.LawPartType.GW
        HwpKwanNo = 0
        HwpKwanSubNo = 0
        HwpJoNo = 0
        HwpJoSubNo = 0
        HwpHangNo = 0
        HwpHoNo = 0
        HwpHoSubNo = 0
        HwpMokNo = 0
        HwpSeHoNo = 0
        HwpSeHoSubNo = 0
        HwpSeMokNo = 0
        HwpSeSeHoNo = 0
        HwpSeSeHoSubNo = 0
        HwpSeSeMokNo = 0
      Case LawEditor.FrameWork.Com.LawPartType.JO
        HwpJoNo = 0
        HwpJoSubNo = 0
        HwpHangNo = 0
        HwpHoNo = 0
        HwpHoSubNo = 0
        HwpMokNo = 0
        HwpSeHoNo = 0
        HwpSeHoSubNo = 0
        HwpSeMokNo = 0
        HwpSeSeHoNo = 0
        HwpSeSeHoSubNo = 0
        HwpSeSeMokNo = 0
      Case LawEditor.FrameWork.Com.LawPartType.HA
        HwpHangNo = 0
        HwpHoNo = 0
        HwpHoSubNo = 0
        HwpMokNo = 0
        HwpSeHoNo = 0
        HwpSeHoSubNo = 0
        HwpSeMokNo = 0
        HwpSeSeHoNo = 0
        HwpSeSeHoSubNo = 0
        HwpSeSeMokNo = 0
      Case LawEditor.FrameWork.Com.LawPartType.HO
        HwpHoNo = 0
        HwpHoSubNo = 0
        HwpMokNo = 0
        HwpSeHoNo = 0
        HwpSeHoSubNo = 0
        HwpSeMokNo = 0
        HwpSeSeHoNo = 0
        HwpSeSeHoSubNo = 0
        HwpSeSeMokNo = 0
      Case LawEditor.FrameWork.Com.LawPartType.MO
        HwpMokNo = 0
        HwpSeHoNo = 0
        HwpSeHoSubNo = 0
        HwpSeMokNo = 0
        HwpSeSeHoNo = 0
        HwpSeSeHoSubNo = 0
        HwpSeSeMokNo = 0
      Case LawEditor.FrameWork.Com.LawPartType.SHO
        HwpSeHoNo = 0
        HwpSeHoSubNo = 0
        HwpSeMokNo = 0
        HwpSeSeHoNo = 0
        HwpSeSeHoSubNo = 0
        HwpSeSeMokNo = 0
      Case LawEditor.FrameWork.Com.LawPartType.SMO
        HwpSeMokNo = 0
        HwpSeSeHoNo = 0
        HwpSeSeHoSubNo = 0
        HwpSeSeMokNo = 0
      Case LawEditor.FrameWork.Com.LawPartType.SSHO
        HwpSeSeHoNo = 0
        HwpSeSeHoSubNo = 0
        HwpSeSeMokNo = 0
      Case LawEditor.FrameWork.Com.LawPartType.SSMO
        HwpSeSeMokNo = 0
    End Select

  End Sub

  ''' <summary>
  ''' Forwards the part's m_indx_type, m_item_mno and m_item_sno to the overload below with InitYn
  ''' at its default of True. The deeper levels are therefore cleared before the part's own level is
  ''' written.
  ''' </summary>
  Public Function SetHwpLawIdx(ByVal pLawpart As LawPart)
    Return SetHwpLawIdx(pLawpart.m_indx_type, pLawpart.m_item_mno, pLawpart.m_item_sno)

  End Function

  ''' <summary>
  ''' Writes nNo and nSubNo into the fields of level sField, which is matched against CStr of each
  ''' LawPartType value. With InitYn True, InitNo first clears that level and everything below it.
  ''' setParentPart passes False so that an ancestor's write keeps the child's deeper numbers. HA,
  ''' MO, SMO and SSMO have no sub field and drop nSubNo. HwpIdxType is not set here, and an
  ''' unmatched sField writes nothing.
  ''' </summary>
  Public Function SetHwpLawIdx(ByVal sField As String, ByVal nNo As Integer, ByVal nSubNo As Integer, Optional ByVal InitYn As Boolean = True)

    Dim blnIsSet As Boolean = True
    If InitYn Then
      Call InitNo(sField)
    End If

    Select Case sField
      Case CStr(LawEditor.FrameWork.Com.LawPartType.NAME_AD)
        HwpFyunNo = nNo
        HwpFyunSubNo = nSubNo
      Case CStr(LawEditor.FrameWork.Com.LawPartType.JA)
        HwpJangNo = nNo
        HwpJangSubNo = nSubNo
      Case CStr(LawEditor.FrameWork.Com.LawPartType.JE)
        HwpJerlNo = nNo
        HwpJerlSubNo = nSubNo
      Case CStr(LawEditor.FrameWork.Com.LawPartType.GW)
        HwpKwanNo = nNo
        HwpKwanSubNo = nSubNo
      Case CStr(LawEditor.FrameWork.Com.LawPartType.JO)
        HwpJoNo = nNo
        HwpJoSubNo = nSubNo
      Case CStr(LawEditor.FrameWork.Com.LawPartType.HA)
        HwpHangNo = nNo
      Case CStr(LawEditor.FrameWork.Com.LawPartType.HO)
        HwpHoNo = nNo
        HwpHoSubNo = nSubNo
      Case CStr(LawEditor.FrameWork.Com.LawPartType.MO)
        HwpMokNo = nNo
      Case CStr(LawEditor.FrameWork.Com.LawPartType.SHO)
        HwpSeHoNo = nNo
        HwpSeHoSubNo = nSubNo
      Case CStr(LawEditor.FrameWork.Com.LawPartType.SMO)
        HwpSeMokNo = nNo
      Case CStr(LawEditor.FrameWork.Com.LawPartType.SSHO)
        HwpSeSeHoNo = nNo
        HwpSeSeHoSubNo = nSubNo
      Case CStr(LawEditor.FrameWork.Com.LawPartType.SSMO)
        HwpSeSeMokNo = nNo

    End Select

    Return blnIsSet
  End Function

  ''' <summary>
  ''' Sets the type and every number from HwpJoNo down in one call, leaving HwpFyunNo to
  ''' HwpKwanSubNo as they were. m_item_mno and m_item_sno are then taken from the arguments for
  ''' sField's own level, with sub 0 for HA, MO, SMO and SSMO. For a type above JO they keep their
  ''' old values.
  ''' </summary>
  Public Sub SetHwpLawIdx(ByVal sField As LawEditor.FrameWork.Com.LawPartType, _
                    ByVal nJoNo As Integer, _
                    ByVal nSubJoNo As Integer, _
                    ByVal nHangNo As Integer, _
                    ByVal nHoNo As Integer, _
                    ByVal nHoSubNo As Integer, _
                    ByVal nMokNo As Integer, _
                    ByVal nSeHoNo As Integer, _
                    ByVal nSeHoSubNo As Integer, _
                    ByVal nSeMokNo As Integer, _
                    ByVal nSeSeHoNo As Integer, _
                    ByVal nSeSeHoSubNo As Integer, _
                    ByVal nSeSeMokNo As Integer)

    HwpIdxType = sField
    HwpJoNo = nJoNo
    HwpJoSubNo = nSubJoNo
    HwpHangNo = nHangNo
    HwpHoNo = nHoNo
    HwpHoSubNo = nHoSubNo
    HwpMokNo = nMokNo
    HwpSeHoNo = nSeHoNo
    HwpSeHoSubNo = nSeHoSubNo
    HwpSeMokNo = nSeMokNo
    HwpSeSeHoNo = nSeSeHoNo
    HwpSeSeHoSubNo = nSeSeHoSubNo
    HwpSeSeMokNo = nSeSeMokNo

    Select Case sField

      Case LawEditor.FrameWork.Com.LawPartType.JO
        m_item_mno = nJoNo
        m_item_sno = nSubJoNo

      Case LawEditor.FrameWork.Com.LawPartType.HA
        m_item_mno = nHangNo
        m_item_sno = 0

      Case LawEditor.FrameWork.Com.LawPartType.HO
        m_item_mno = nHoNo
        m_item_sno = nHoSubNo

      Case LawEditor.FrameWork.Com.LawPartType.MO
        m_item_mno = nMokNo
        m_item_sno = 0

      Case LawEditor.FrameWork.Com.LawPartType.SHO
        m_item_mno = nSeHoNo
        m_item_sno = nSeHoSubNo

      Case LawEditor.FrameWork.Com.LawPartType.SMO
        m_item_mno = nSeMokNo
        m_item_sno = 0

      Case LawEditor.FrameWork.Com.LawPartType.SSHO
        m_item_mno = nSeSeHoNo
        m_item_sno = nSeSeHoSubNo

      Case LawEditor.FrameWork.Com.LawPartType.SSMO
        m_item_mno = nSeSeMokNo
        m_item_sno = 0
    End Select

    ' Runs last because GetIdxSymbol reads the type and numbers assigned above.
    m_indx_symb = GetIdxSymbol()

  End Sub


  ''' <summary>
  ''' Picks the current level's main and sub number and passes them, with HwpIdxType, to
  ''' LawUtil.GetIdxSymbol. Levels without a sub field pass 0. A HwpIdxType outside the listed cases
  ''' returns an empty string.
  ''' </summary>
  Public Function GetIdxSymbol()
    Dim slawIdxSymbol As String = ""
    Select Case HwpIdxType
      Case LawEditor.FrameWork.Com.LawPartType.NAME_AD
        slawIdxSymbol = LawUtil.GetIdxSymbol(HwpIdxType, HwpFyunNo, HwpFyunSubNo)
      Case LawEditor.FrameWork.Com.LawPartType.JA
        slawIdxSymbol = LawUtil.GetIdxSymbol(HwpIdxType, HwpJangNo, HwpJangSubNo)
      Case LawEditor.FrameWork.Com.LawPartType.JE
        slawIdxSymbol = LawUtil.GetIdxSymbol(HwpIdxType, HwpJerlNo, HwpJerlSubNo)
      Case LawEditor.FrameWork.Com.LawPartType.GW
        slawIdxSymbol = LawUtil.GetIdxSymbol(HwpIdxType, HwpKwanNo, HwpKwanSubNo)
      Case LawEditor.FrameWork.Com.LawPartType.JO
        slawIdxSymbol = LawUtil.GetIdxSymbol(HwpIdxType, HwpJoNo, HwpJoSubNo)
      Case LawEditor.FrameWork.Com.LawPartType.HA
        slawIdxSymbol = LawUtil.GetIdxSymbol(HwpIdxType, HwpHangNo, 0)
      Case LawEditor.FrameWork.Com.LawPartType.HO
        slawIdxSymbol = LawUtil.GetIdxSymbol(HwpIdxType, HwpHoNo, HwpHoSubNo)
      Case LawEditor.FrameWork.Com.LawPartType.MO
        slawIdxSymbol = LawUtil.GetIdxSymbol(HwpIdxType, HwpMokNo, 0)
      Case LawEditor.FrameWork.Com.LawPartType.SHO
        slawIdxSymbol = LawUtil.GetIdxSymbol(HwpIdxType, HwpSeHoNo, HwpSeHoSubNo)
      Case LawEditor.FrameWork.Com.LawPartType.SMO
        slawIdxSymbol = LawUtil.GetIdxSymbol(HwpIdxType, HwpSeMokNo, 0)
      Case LawEditor.FrameWork.Com.LawPartType.SSHO
        slawIdxSymbol = LawUtil.GetIdxSymbol(HwpIdxType, HwpSeSeHoNo, HwpSeSeHoSubNo)
      Case LawEditor.FrameWork.Com.LawPartType.SSMO
        slawIdxSymbol = LawUtil.GetIdxSymbol(HwpIdxType, HwpSeSeMokNo, 0)
    End Select

    Return slawIdxSymbol

  End Function

  ''' <summary>
  ''' Copies the current level's numbers into m_item_mno and m_item_sno, covering NAME_AD to SSMO.
  ''' GetMoveString reads only these two fields, so this method (or the thirteen-argument
  ''' SetHwpLawIdx) has to run after the level numbers change.
  ''' </summary>
  Public Sub SetIdxNo()
    Select Case HwpIdxType

      Case LawEditor.FrameWork.Com.LawPartType.NAME_AD
        m_item_mno = HwpFyunNo
        m_item_sno = HwpFyunSubNo

      Case LawEditor.FrameWork.Com.LawPartType.JA
        m_item_mno = HwpJangNo
        m_item_sno = HwpJangSubNo

      Case LawEditor.FrameWork.Com.LawPartType.JE
        m_item_mno = HwpJerlNo
        m_item_sno = HwpJerlSubNo

      Case LawEditor.FrameWork.Com.LawPartType.GW
        m_item_mno = HwpKwanNo
        m_item_sno = HwpKwanSubNo

      Case LawEditor.FrameWork.Com.LawPartType.JO
        m_item_mno = HwpJoNo
        m_item_sno = HwpJoSubNo

      Case LawEditor.FrameWork.Com.LawPartType.HA
        m_item_mno = HwpHangNo
        m_item_sno = 0
      Case LawEditor.FrameWork.Com.LawPartType.HO
        m_item_mno = HwpHoNo
        m_item_sno = HwpHoSubNo
      Case LawEditor.FrameWork.Com.LawPartType.MO
        m_item_mno = HwpMokNo
        m_item_sno = 0

      Case LawEditor.FrameWork.Com.LawPartType.SHO
        m_item_mno = HwpSeHoNo
        m_item_sno = HwpSeHoSubNo
      Case LawEditor.FrameWork.Com.LawPartType.SMO
        m_item_mno = HwpSeMokNo
        m_item_sno = 0

      Case LawEditor.FrameWork.Com.LawPartType.SSHO
        m_item_mno = HwpSeSeHoNo
        m_item_sno = HwpSeSeHoSubNo
      Case LawEditor.FrameWork.Com.LawPartType.SSMO
        m_item_mno = HwpSeSeMokNo
        m_item_sno = 0
    End Select

  End Sub

  ''' <summary>
  ''' Builds the note appended to a moved item from m_item_mno and m_item_sno, not from the Hwp*
  ''' numbers. JO uses square brackets and the lower levels use angle brackets, and the sub number
  ''' appears only when it is above 0. Example: JO with m_item_mno 5 and m_item_sno 2 gives "  [종전의
  ''' 제5조의2에서 이동]". Types above JO give an empty string.
  ''' </summary>
  Public Function GetMoveString() As String
    Dim slawMoveString As String = ""

    Select Case HwpIdxType

      Case LawEditor.FrameWork.Com.LawPartType.JO

        If m_item_sno > 0 Then
          slawMoveString = "  [종전의 제" & m_item_mno & "조의" & m_item_sno & "에서 이동]"
        Else
          slawMoveString = "  [종전의 제" & m_item_mno & "조에서 이동]"
        End If

      Case LawEditor.FrameWork.Com.LawPartType.HA
        slawMoveString = "  <종전의 제" & m_item_mno & "항에서 이동>"

      Case LawEditor.FrameWork.Com.LawPartType.HO
        If m_item_sno > 0 Then
          slawMoveString = "  <종전의 제" & m_item_mno & "호의" & m_item_sno & "에서 이동>"
        Else
          slawMoveString = "  <종전의 제" & m_item_mno & "호에서 이동>"
        End If

      Case LawEditor.FrameWork.Com.LawPartType.MO
        ' MO, SMO and SSMO pass the number through LawUtil.convertNoMock instead of printing it as
        ' digits.
        slawMoveString = "  <종전의 " & LawUtil.convertNoMock(m_item_mno) & "목에서 이동>"

      Case LawEditor.FrameWork.Com.LawPartType.SHO
        If m_item_sno > 0 Then
          slawMoveString = "  <종전의 " & m_item_mno & "의" & m_item_sno & ")에서 이동>"
        Else
          slawMoveString = "  <종전의 " & m_item_mno & ")에서 이동>"
        End If

      Case LawEditor.FrameWork.Com.LawPartType.SMO
        slawMoveString = "  <종전의 " & LawUtil.convertNoMock(m_item_mno) & ")에서 이동>"

      Case LawEditor.FrameWork.Com.LawPartType.SSHO
        If m_item_sno > 0 Then
          slawMoveString = "  <종전의 (" & m_item_mno & "의" & m_item_sno & ")에서 이동>"
        Else
          slawMoveString = "  <종전의 (" & m_item_mno & ")에서 이동>"
        End If

      Case LawEditor.FrameWork.Com.LawPartType.SSMO
        slawMoveString = "  <종전의 (" & LawUtil.convertNoMock(m_item_mno) & ")에서 이동>"
    End Select
    Return slawMoveString
  End Function

  ''' <summary>
  ''' Concatenates IndexParser.getIndexDesc for JO and for each deeper level down to and including
  ''' HwpIdxType, with no separator. Example: an HO index yields the JO, HA and HO descriptions in
  ''' that order. Levels above JO are never included, so a type above JO gives an empty string.
  ''' </summary>
  Public Function GetFullIdxTxt() As String
    Dim strIdxText As String = ""

    ' 조
    If HwpIdxType >= LawEditor.FrameWork.Com.LawPartType.JO Then
      strIdxText = strIdxText & IndexParser.getIndexDesc(LawEditor.FrameWork.Com.LawPartType.JO, HwpJoNo, HwpJoSubNo)
    End If

    ' 항
    If HwpIdxType >= LawEditor.FrameWork.Com.LawPartType.HA Then
      strIdxText = strIdxText & IndexParser.getIndexDesc(LawEditor.FrameWork.Com.LawPartType.HA, HwpHangNo, 0)
    End If

    ' 호
    If HwpIdxType >= LawEditor.FrameWork.Com.LawPartType.HO Then
      strIdxText = strIdxText & IndexParser.getIndexDesc(LawEditor.FrameWork.Com.LawPartType.HO, HwpHoNo, HwpHoSubNo)
    End If

    ' 목
    If HwpIdxType >= LawEditor.FrameWork.Com.LawPartType.MO Then
      strIdxText = strIdxText + IndexParser.getIndexDesc(LawEditor.FrameWork.Com.LawPartType.MO, HwpMokNo, 0)
    End If

    ' 세호
    If HwpIdxType >= LawEditor.FrameWork.Com.LawPartType.SHO Then
      strIdxText = strIdxText + IndexParser.getIndexDesc(LawEditor.FrameWork.Com.LawPartType.SHO, HwpSeHoNo, HwpSeHoSubNo)
    End If

    ' 세목
    If HwpIdxType >= LawEditor.FrameWork.Com.LawPartType.SMO Then
      strIdxText = strIdxText + IndexParser.getIndexDesc(LawEditor.FrameWork.Com.LawPartType.SMO, HwpSeMokNo, 0)
    End If

    ' 세세호
    If HwpIdxType >= LawEditor.FrameWork.Com.LawPartType.SSHO Then
      strIdxText = strIdxText + IndexParser.getIndexDesc(LawEditor.FrameWork.Com.LawPartType.SSHO, HwpSeSeHoNo, HwpSeSeHoSubNo)
    End If

    '세세목
    If HwpIdxType >= LawEditor.FrameWork.Com.LawPartType.SSMO Then
      strIdxText = strIdxText + IndexParser.getIndexDesc(LawEditor.FrameWork.Com.LawPartType.SSMO, HwpSeSeMokNo, 0)
    End If

    Return strIdxText

  End Function

  ''' <summary>
  ''' Text for the current level only, built here from the Hwp* numbers rather than m_item_*.
  ''' Example: HO with HwpHoNo 3 and HwpHoSubNo 2 gives "제3호의2", and with sub 0 it gives "제3호".
  ''' Types above JO give an empty string.
  ''' </summary>
  Public Function GetIdxTxt() As String
    Dim strIdxText As String = ""

    Select Case HwpIdxType
      Case LawEditor.FrameWork.Com.LawPartType.JO
        If HwpJoSubNo > 0 Then
          strIdxText = "  제" & HwpJoNo & "조의" & HwpJoSubNo
        Else
          strIdxText = "제" & HwpJoNo & "조"
        End If

      Case LawEditor.FrameWork.Com.LawPartType.HA
        strIdxText = " 제" & HwpHangNo & "항"

      Case LawEditor.FrameWork.Com.LawPartType.HO
        If HwpHoSubNo > 0 Then
          strIdxText = "제" & HwpHoNo & "호의" & HwpHoSubNo
        Else
          strIdxText = "제" & HwpHoNo & "호"
        End If
      Case LawEditor.FrameWork.Com.LawPartType.MO
        strIdxText = LawUtil.convertNoMock(HwpMokNo) & "목"

      Case LawEditor.FrameWork.Com.LawPartType.SHO
        If HwpSeHoSubNo > 0 Then
          strIdxText = "제" & HwpSeHoNo & "세호의" & HwpSeHoSubNo
        Else
          strIdxText = "제" & HwpSeHoNo & "세호"
        End If
      Case LawEditor.FrameWork.Com.LawPartType.SMO
        strIdxText = "제" & LawUtil.convertNoMock(HwpSeMokNo) & "세목"
      Case LawEditor.FrameWork.Com.LawPartType.SSHO
        If HwpSeSeHoSubNo > 0 Then
          strIdxText = "제" & HwpSeSeHoNo & "세세호의" & HwpSeSeHoSubNo
        Else
          strIdxText = "제" & HwpSeSeHoNo & "세세호"
        End If


      Case LawEditor.FrameWork.Com.LawPartType.SSMO
        strIdxText = "제" & LawUtil.convertNoMock(HwpSeSeMokNo) & "세세목"

    End Select

    Return strIdxText

  End Function

  ''' <summary>
  ''' Main number of the current level for JO to SSMO. Any other type, including NAME_AD to GW,
  ''' returns 0.
  ''' </summary>
  Public Function GetNo() As Integer
    Dim nNo = 0

    Select Case HwpIdxType

      Case LawEditor.FrameWork.Com.LawPartType.JO
        nNo = HwpJoNo

      Case LawEditor.FrameWork.Com.LawPartType.HA
        nNo = HwpHangNo

      Case LawEditor.FrameWork.Com.LawPartType.HO
        nNo = HwpHoNo

      Case LawEditor.FrameWork.Com.LawPartType.MO
        nNo = HwpMokNo

      Case LawEditor.FrameWork.Com.LawPartType.SHO
        nNo = HwpSeHoNo

      Case LawEditor.FrameWork.Com.LawPartType.SMO
        nNo = HwpSeMokNo

      Case LawEditor.FrameWork.Com.LawPartType.SSHO
        nNo = HwpSeSeHoNo

      Case LawEditor.FrameWork.Com.LawPartType.SSMO
        nNo = HwpSeSeMokNo

    End Select

    Return nNo
  End Function

  Public Function GetSubNo() As Integer
    Dim nSubNo = 0

    Select Case HwpIdxType

      Case LawEditor.FrameWork.Com.LawPartType.JO
        nSubNo = 0

      Case LawEditor.FrameWork.Com.LawPartType.HA
        nSubNo = 0

      Case LawEditor.FrameWork.Com.LawPartType.HO
        nSubNo = 0

      Case LawEditor.FrameWork.Com.LawPartType.MO
        nSubNo = 0

      Case LawEditor.FrameWork.Com.LawPartType.SHO
        nSubNo = 0

      Case LawEditor.FrameWork.Com.LawPartType.SMO
        nSubNo = 0

      Case LawEditor.FrameWork.Com.LawPartType.SSHO
        nSubNo = 0

      Case LawEditor.FrameWork.Com.LawPartType.SSMO
        nSubNo = 0

    End Select

    Return nSubNo

  End Function

  ''' <summary>
  ''' Loads the position of a LawPart node. It sets the type, clears that level and everything
  ''' below, writes the node's own numbers, and then fills each ancestor's level through
  ''' setParentPart. Levels above the node that no ancestor supplies keep the values they had
  ''' before.
  ''' </summary>
  Public Sub setLawPart(ByVal NowLawPart As LawPart)
    HwpIdxType = NowLawPart.m_indx_type
    InitNo(NowLawPart.m_indx_type)
    SetHwpLawIdx(NowLawPart.m_indx_type, NowLawPart.m_item_mno, NowLawPart.m_item_sno)

    ' Ancestors are walked only when m_pppp_lawi is set. A node with only m_pppp_pjjg loads just
    ' its own level here.
    If NowLawPart.m_pppp_lawi IsNot Nothing Then
      '모든 상위노드 추가
      Call setParentPart(NowLawPart)
    End If
  End Sub
  ''' <summary>
  ''' Walks up the parent chain recursively, preferring m_pppp_lawi over m_pppp_pjjg at each step.
  ''' Each ancestor's level is written with InitYn False so the deeper numbers already written
  ''' survive. The walk stops at a node that has neither parent.
  ''' </summary>
  Public Sub setParentPart(ByVal ChildLawPart As LawPart)
    ' 현재노드 이전까지의 모든 상위노드들을 추가
    If ChildLawPart.m_pppp_lawi IsNot Nothing Then
      SetHwpLawIdx(ChildLawPart.m_pppp_lawi.m_indx_type, ChildLawPart.m_pppp_lawi.m_item_mno, ChildLawPart.m_pppp_lawi.m_item_sno, False)
      setParentPart(ChildLawPart.m_pppp_lawi)
    ElseIf ChildLawPart.m_pppp_pjjg IsNot Nothing Then
      SetHwpLawIdx(ChildLawPart.m_pppp_pjjg.m_indx_type, ChildLawPart.m_pppp_pjjg.m_item_mno, ChildLawPart.m_pppp_pjjg.m_item_sno, False)
      setParentPart(ChildLawPart.m_pppp_pjjg)
    End If
  End Sub

  ''' <summary>
  ''' Copies all twenty level numbers from PreHwpLawIdx. HwpIdxType, the caret fields, the m_*
  ''' fields and the text are not copied, so the copy keeps its own type.
  ''' </summary>
  Public Sub CopyIdx(ByVal PreHwpLawIdx As HwpLawIdx)
    HwpFyunNo = PreHwpLawIdx.HwpFyunNo
    HwpFyunSubNo = PreHwpLawIdx.HwpFyunSubNo
    HwpJangNo = PreHwpLawIdx.HwpJangNo
    HwpJangSubNo = PreHwpLawIdx.HwpJangSubNo
    HwpJerlNo = PreHwpLawIdx.HwpJerlNo
    HwpJerlSubNo = PreHwpLawIdx.HwpJerlSubNo
    HwpKwanNo = PreHwpLawIdx.HwpKwanNo
    HwpKwanSubNo = PreHwpLawIdx.HwpKwanSubNo
    HwpJoNo = PreHwpLawIdx.HwpJoNo
    HwpJoSubNo = PreHwpLawIdx.HwpJoSubNo
    HwpHangNo = PreHwpLawIdx.HwpHangNo
    HwpHoNo = PreHwpLawIdx.HwpHoNo
    HwpHoSubNo = PreHwpLawIdx.HwpHoSubNo
    HwpMokNo = PreHwpLawIdx.HwpMokNo
    HwpSeHoNo = PreHwpLawIdx.HwpSeHoNo
    HwpSeHoSubNo = PreHwpLawIdx.HwpSeHoSubNo
    HwpSeMokNo = PreHwpLawIdx.HwpSeMokNo
    HwpSeSeHoNo = PreHwpLawIdx.HwpSeSeHoNo
    HwpSeSeHoSubNo = PreHwpLawIdx.HwpSeSeHoSubNo
    HwpSeSeMokNo = PreHwpLawIdx.HwpSeSeMokNo
  End Sub

  ''' <summary>
  ''' Copies only the levels strictly above this instance's own HwpIdxType, keeping its own level
  ''' and those below. Example: an HO index takes HwpFyunNo to HwpHangNo from PreHwpLawIdx and keeps
  ''' HwpHoNo onward, while a NAME_AD index copies nothing.
  ''' </summary>
  Public Sub CopyParentIdx(ByVal PreHwpLawIdx As HwpLawIdx)
    If HwpIdxType > LawEditor.FrameWork.Com.LawPartType.NAME_AD Then
      HwpFyunNo = PreHwpLawIdx.HwpFyunNo
      HwpFyunSubNo = PreHwpLawIdx.HwpFyunSubNo
    End If

    If HwpIdxType > LawEditor.FrameWork.Com.LawPartType.JA Then
      HwpJangNo = PreHwpLawIdx.HwpJangNo
      HwpJangSubNo = PreHwpLawIdx.HwpJangSubNo
    End If

    If HwpIdxType > LawEditor.FrameWork.Com.LawPartType.JE Then
      HwpJerlNo = PreHwpLawIdx.HwpJerlNo
      HwpJerlSubNo = PreHwpLawIdx.HwpJerlSubNo
    End If

    If HwpIdxType > LawEditor.FrameWork.Com.LawPartType.GW Then
      HwpKwanNo = PreHwpLawIdx.HwpKwanNo
      HwpKwanSubNo = PreHwpLawIdx.HwpKwanSubNo
    End If

    If HwpIdxType > LawEditor.FrameWork.Com.LawPartType.JO Then
      HwpJoNo = PreHwpLawIdx.HwpJoNo
      HwpJoSubNo = PreHwpLawIdx.HwpJoSubNo
    End If

    If HwpIdxType > LawEditor.FrameWork.Com.LawPartType.HA Then
      HwpHangNo = PreHwpLawIdx.HwpHangNo
    End If

    If HwpIdxType > LawEditor.FrameWork.Com.LawPartType.HO Then
      HwpHoNo = PreHwpLawIdx.HwpHoNo
      HwpHoSubNo = PreHwpLawIdx.HwpHoSubNo
    End If

    If HwpIdxType > LawEditor.FrameWork.Com.LawPartType.MO Then
      HwpMokNo = PreHwpLawIdx.HwpMokNo
    End If

    If HwpIdxType > LawEditor.FrameWork.Com.LawPartType.SHO Then
      HwpSeHoNo = PreHwpLawIdx.HwpSeHoNo
      HwpSeHoSubNo = PreHwpLawIdx.HwpSeHoSubNo
    End If

    If HwpIdxType > LawEditor.FrameWork.Com.LawPartType.SMO Then
      HwpSeMokNo = PreHwpLawIdx.HwpSeMokNo
    End If

    If HwpIdxType > LawEditor.FrameWork.Com.LawPartType.SSHO Then
      HwpSeSeHoNo = PreHwpLawIdx.HwpSeSeHoNo
      HwpSeSeHoSubNo = PreHwpLawIdx.HwpSeSeHoSubNo
    End If

    If HwpIdxType > LawEditor.FrameWork.Com.LawPartType.SSMO Then
      HwpSeSeMokNo = PreHwpLawIdx.HwpSeSeMokNo
    End If
  End Sub

  ''' <summary>
  ''' Starting at nHwpList, nHwpPara and nHwpPos, reads paragraph after paragraph and parses each
  ''' into a scratch index seeded from this one. It stops at the first paragraph that
  ''' HwpLawIdxEquals ranks as a later position with a code below LawUtil.ConvertEndVal(HwpIdxType).
  ''' The text read before that point goes to IdxAllCont and the caret is restored. Each comparison
  ''' can also rewrite HwpHangNo and HwpIdxType on this instance.
  ''' </summary>
  Public Sub getAllCont(ByVal hwpCtrl As LEHwpEdit)

    Dim nCurrHwpList As Long, nCurrHwpPara As Long, nCurrHwpPos As Long
    Dim nCurrCtlHwpList As Long, nCurrCtlHwpPara As Long, nCurrCtlHwpPos As Long
    Dim nCtlListNum As Long, nCtlParaNum As Long, nCtlPos As Long
    Dim nBeginList As Long, nBeginPara As Long, nBeginPos As Long
    Dim nMaxEndVal As Integer
    Dim nPrevHwpPara As Long
    Dim tHwpLawIdx As HwpLawIdx
    Dim AllCont As String = ""

    ' The scratch copy starts with this index's numbers and keeps whatever earlier paragraphs
    ' wrote. A parsed Ho, for example, is compared together with the Jo and Hang already held
    ' rather than with zeros.
    tHwpLawIdx = New HwpLawIdx
    tHwpLawIdx.CopyIdx(Me)

    ' Upper bound on the codes that end the scan: only results from 2 up to one below this value
    ' stop it.
    nMaxEndVal = LawUtil.ConvertEndVal(HwpIdxType)

    Dim sText As String = ""

    '문단 시작 위치
    hwpCtrl.UtilHwp.MoveParaBegin()
    hwpCtrl.UtilHwp.GetPos(nBeginList, nBeginPara, nBeginPos)

    '문서 끝 위치
    hwpCtrl.UtilHwp.MovePos(UtilHwpCtrl.MOVE_POS_E.moveBottomOfFile, 0, 0)
    hwpCtrl.UtilHwp.GetPos(nCtlListNum, nCtlParaNum, nCtlPos)

    '문서 처음 위치
    hwpCtrl.UtilHwp.MovePos(UtilHwpCtrl.MOVE_POS_E.moveTopOfFile, 0, 0)
    ' This top-of-file paragraph number only seeds the loop test. nPrevHwpPara starts at -1, so
    ' the first pass always runs.
    hwpCtrl.UtilHwp.GetPos(nCurrHwpList, nCurrHwpPara, nCurrHwpPos)

    ' The scan itself starts at this index's stored caret position, not at the top of the file.
    hwpCtrl.UtilHwp.SetPos(Me.nHwpList, Me.nHwpPara, Me.nHwpPos)

    nPrevHwpPara = -1
    ' The loop ends when moveNextPara leaves the paragraph number unchanged, which happens once
    ' the last paragraph has been read.
    Do While nCurrHwpPara <> nPrevHwpPara
      '문단 텍스트
      hwpCtrl.UtilHwp.GetTextPara(sText)
      If sText Is Nothing Then

      Else
        '조, 항, 호 ,목 단위로 문장구하기
        Dim c1 As String = sText
        Dim c0 As String = sText.Trim
        ' Parses the paragraph's leading index text. Its level is then written into the scratch
        ' index, which clears the deeper levels.
        Dim PartInfo As LawPart = IndexParser.PARSE_ITEM_CONT(sText, 0)

        tHwpLawIdx.SetHwpLawIdx(PartInfo)
        tHwpLawIdx.nHwpList = nCurrCtlHwpList
        tHwpLawIdx.nHwpPara = nCurrCtlHwpPara
        tHwpLawIdx.nHwpPos = nCurrCtlHwpPos

        Dim nIdxEq As Integer = HwpLawIdxEquals(tHwpLawIdx)

        '다른 위치가 나오면 종료
        If nIdxEq > 1 And nIdxEq < nMaxEndVal Then
          Me.IdxAllCont = AllCont
          ' Restoring the caret leaves the editor where the stored position says, since the scan
          ' moved it paragraph by paragraph.
          hwpCtrl.UtilHwp.SetPos(Me.nHwpList, Me.nHwpPara, Me.nHwpPos)
          Exit Sub
        End If

        ' The paragraph is appended exactly as returned, untrimmed and with no separator added.
        AllCont = AllCont & c1
      End If

      ' A paragraph without text is passed over, and the scan moves on from it too.
      '다음 문단으로 이동
      hwpCtrl.UtilHwp.MovePos(UtilHwpCtrl.MOVE_POS_E.moveNextPara, 0, 0)
      ' The new paragraph's position becomes the caret fields of the next parsed index.
      hwpCtrl.UtilHwp.GetPos(nCurrCtlHwpList, nCurrCtlHwpPara, nCurrCtlHwpPos)

      nPrevHwpPara = nCurrHwpPara
      hwpCtrl.UtilHwp.GetPos(nCurrHwpList, nCurrHwpPara, nCurrHwpPos)

    Loop

    ' Reached when the end of the document is hit without a stopping paragraph, so everything from
    ' the start position on is stored.
    Me.IdxAllCont = AllCont
    hwpCtrl.UtilHwp.SetPos(Me.nHwpList, Me.nHwpPara, Me.nHwpPos)
  End Sub

  ''' <summary>
  ''' For a JO index only, swaps HwpFyunNo through HwpKwanSubNo (eight fields) with inHwpLawIdx,
  ''' leaving both types and all numbers from HwpJoNo down in place. For any other type it does
  ''' nothing. Example: this index in Jang 2 and the argument in Jang 3 end up in Jang 3 and Jang 2
  ''' respectively.
  ''' </summary>
  Public Sub ReplaceHighNo(ByRef inHwpLawIdx As HwpLawIdx)

    If HwpIdxType = FrameWork.Com.LawPartType.JO Then
      '조문 상위번호 중 변경전후 다른번호가 있으면 교환한다.
      Dim vFyunNo As Integer = HwpFyunNo
      Dim vFyunSubNo As Integer = HwpFyunSubNo
      Dim vJangNo As Integer = HwpJangNo
      Dim vJangSubNo As Integer = HwpJangSubNo
      Dim vJerlNo As Integer = HwpJerlNo
      Dim vJerlSubNo As Integer = HwpJerlSubNo
      Dim vKwanNo As Integer = HwpKwanNo
      Dim vKwanSubNo As Integer = HwpKwanSubNo

      HwpFyunNo = inHwpLawIdx.HwpFyunNo
      HwpFyunSubNo = inHwpLawIdx.HwpFyunSubNo
      HwpJangNo = inHwpLawIdx.HwpJangNo
      HwpJangSubNo = inHwpLawIdx.HwpJangSubNo
      HwpJerlNo = inHwpLawIdx.HwpJerlNo
      HwpJerlSubNo = inHwpLawIdx.HwpJerlSubNo
      HwpKwanNo = inHwpLawIdx.HwpKwanNo
      HwpKwanSubNo = inHwpLawIdx.HwpKwanSubNo

      inHwpLawIdx.HwpFyunNo = vFyunNo
      inHwpLawIdx.HwpFyunSubNo = vFyunSubNo
      inHwpLawIdx.HwpJangNo = vJangNo
      inHwpLawIdx.HwpJangSubNo = vJangSubNo
      inHwpLawIdx.HwpJerlNo = vJerlNo
      inHwpLawIdx.HwpJerlSubNo = vJerlSubNo
      inHwpLawIdx.HwpKwanNo = vKwanNo
      inHwpLawIdx.HwpKwanSubNo = vKwanSubNo
    End If

  End Sub

  '조문에서만 장정보는 삭제
  Public Sub RemoveJang()
    ' Zeroes HwpFyunNo through HwpKwanSubNo and keeps HwpJoNo and below. With those fields at 0,
    ' HwpLawIdxEquals skips the upper-level checks for this instance.
    HwpFyunNo = 0
    HwpFyunSubNo = 0
    HwpJangNo = 0
    HwpJangSubNo = 0
    HwpJerlNo = 0
    HwpJerlSubNo = 0
    HwpKwanNo = 0
    HwpKwanSubNo = 0
  End Sub

End Class
