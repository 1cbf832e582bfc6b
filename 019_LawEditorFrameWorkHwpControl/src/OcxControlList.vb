''' <summary>
''' Defines view-flag constants and position-keyed records that mirror document content. ocx_data_c
''' holds one character at a list, paragraph and offset position, ocx_line_c gathers such characters
''' for one line, ocx_objs_c describes an object with its own sub-lists, and ocx_list_c keeps lines
''' and objects together. Each record copies positions field by field into its own ocx_posi_t and
''' implements IComparable on that position, so ArrayList.Sort can order them. ocx_line_c also reads
''' its characters back as text, skipping leading blanks, finding word ends, collapsing whitespace
''' and counting non-blank characters; most of these scans stop at the first carriage return.
''' </summary>
Public Class OCX_CNST_C
    ''' <summary>
    ''' The six view values are distinct powers of two, so they combine with Or into one mask; for
    ''' example, PAGEMARK Or PARAMARK gives &amp;H5.
    ''' </summary>
    Public Shared Property OCX_VIEW_PAGEMARK() As Long = &H1
    Public Shared Property OCX_VIEW_CTRLMARK() As Long = &H2
    Public Shared Property OCX_VIEW_PARAMARK() As Long = &H4
    Public Shared Property OCX_VIEW_HELPLINE() As Long = &H8
    Public Shared Property OCX_VIEW_GRIDSHOW() As Long = &H10
    Public Shared Property OCX_VIEW_PICTHIDE() As Long = &H20
    ''' <summary>
    ''' This holds the same value, &amp;H8, as OCX_VIEW_HELPLINE, so the two cannot be told apart by
    ''' value alone.
    ''' </summary>
    Public Shared Property OCX_CTRL_ADD_SIZE() As Long = &H8
End Class

''' <summary>
''' Holds one character of document text with its position; data is the character that was read and
''' orgc is a second character slot kept beside it.
''' </summary>
Public Class ocx_data_c
    Implements IComparable
    Private m_data_posi As New UtilHwpCtrl.ocx_posi_t
    Private m_char_data As Char
    Private m_char_orgc As Char

    Public Sub New()
        m_data_posi.list = 0
        m_data_posi.para = 0
        m_data_posi.posi = 0
    End Sub

    Public Property posi() As UtilHwpCtrl.ocx_posi_t
        Get
            Return m_data_posi
        End Get
        Set(ByVal Value As UtilHwpCtrl.ocx_posi_t)
            ' The setter copies the three fields into the held position instead of keeping the
            ' caller's value, so later changes to the argument do not reach this record.
            m_data_posi.list = Value.list
            m_data_posi.para = Value.para
            m_data_posi.posi = Value.posi
        End Set
    End Property
    Public Property data() As Char
        Get
            Return m_char_data
        End Get
        Set(ByVal Value As Char)
            m_char_data = Value
        End Set
    End Property
    Public Property orgc() As Char
        Get
            Return m_char_orgc
        End Get
        Set(ByVal Value As Char)
            m_char_orgc = Value
        End Set
    End Property
    Public Property posi_para() As Integer
        Get
            Return CInt(m_data_posi.para)
        End Get
        Set(ByVal Value As Integer)
            m_data_posi.para = Value
        End Set
    End Property
    Public Property posi_posi() As Integer
        Get
            Return CInt(m_data_posi.posi)
        End Get
        Set(ByVal Value As Integer)
            m_data_posi.posi = Value
        End Set
    End Property

    ''' <summary>
    ''' Orders by list, then paragraph, then offset; for example, (0,2,5) against (0,2,9) ties on
    ''' list and paragraph, and 5 &lt; 9 gives a negative result. A Nothing argument fails when
    ''' r_data.posi is read, and an object of another type fails in CType.
    ''' </summary>
    Public Function CompareTo(ByVal obj As Object) As Integer Implements IComparable.CompareTo
        Dim intResult As Integer = 0
        Dim r_data As ocx_data_c
        r_data = CType(obj, ocx_data_c)

        intResult = m_data_posi.list.CompareTo(r_data.posi.list)
        If intResult = 0 Then
            intResult = m_data_posi.para.CompareTo(r_data.posi.para)
            If intResult = 0 Then
                intResult = m_data_posi.posi.CompareTo(r_data.posi.posi)
            End If
        End If
        Return intResult
    End Function


End Class
''' <summary>
''' Describes an object placed in the text, with a kind code, a size, a sub-list index and two
''' ArrayLists for nested content.
''' </summary>
Public Class ocx_objs_c
    Implements IComparable
    Private m_data_posi As New UtilHwpCtrl.ocx_posi_t
    Private m_sub_list As New System.Collections.ArrayList
    Private m_sub_data As New System.Collections.ArrayList
    Private m_data_size As Integer
    Private m_data_kind As Integer
    Private m_posi_subl As Integer

    Public Sub New()
        m_data_posi.list = 0
        m_data_posi.para = 0
        m_data_posi.posi = 0
    End Sub

    Public Property posi() As UtilHwpCtrl.ocx_posi_t
        Get
            Return m_data_posi
        End Get
        Set(ByVal Value As UtilHwpCtrl.ocx_posi_t)
            m_data_posi.list = Value.list
            m_data_posi.para = Value.para
            m_data_posi.posi = Value.posi
        End Set
    End Property
    Public Property kind() As Integer
        Get
            Return m_data_kind
        End Get
        Set(ByVal Value As Integer)
            m_data_kind = Value
        End Set
    End Property
    Public Property size() As Integer
        Get
            Return m_data_size
        End Get
        Set(ByVal Value As Integer)
            m_data_size = Value
        End Set
    End Property
    Public Property posi_list() As Integer
        Get
            Return CInt(m_data_posi.list)
        End Get
        Set(ByVal Value As Integer)
            m_data_posi.list = Value
        End Set
    End Property
    Public Property posi_para() As Integer
        Get
            Return CInt(m_data_posi.para)
        End Get
        Set(ByVal Value As Integer)
            m_data_posi.para = Value
        End Set
    End Property
    Public Property posi_posi() As Integer
        Get
            Return CInt(m_data_posi.posi)
        End Get
        Set(ByVal Value As Integer)
            m_data_posi.posi = Value
        End Set
    End Property
    ''' <summary>
    ''' The setter stores the caller's ArrayList itself, so both sides then share one list.
    ''' </summary>
    Public Property sub_list() As System.Collections.ArrayList
        Get
            Return m_sub_list
        End Get
        Set(ByVal Value As System.Collections.ArrayList)
            m_sub_list = Value
        End Set
    End Property
    Public Property line_data() As System.Collections.ArrayList
        Get
            Return m_sub_data
        End Get
        Set(ByVal Value As System.Collections.ArrayList)
            m_sub_data = Value
        End Set
    End Property
    Public Property posi_subl() As Integer
        Get
            Return m_posi_subl
        End Get
        Set(ByVal Value As Integer)
            m_posi_subl = Value
        End Set
    End Property

    ''' <summary>
    ''' Only the paragraph and offset are compared, and only when the other record's list is below
    ''' 1. If the other list is 2, for example, the result is 0 whatever the positions, and this
    ''' record's own list is never consulted.
    ''' </summary>
    Public Function CompareTo(ByVal obj As Object) As Integer Implements IComparable.CompareTo
        Dim intResult As Integer = 0
        Dim r_data As ocx_objs_c
        r_data = CType(obj, ocx_objs_c)
        If r_data.posi.list < 1 Then
            intResult = m_data_posi.para.CompareTo(r_data.posi.para)
            If intResult = 0 Then
                intResult = m_data_posi.posi.CompareTo(r_data.posi.posi)
            End If
        End If
        Return intResult
    End Function


End Class
''' <summary>
''' One line of text is kept as an ArrayList of ocx_data_c characters in reading order. The methods
''' below index into it and treat a carriage return as the line end.
''' </summary>
Public NotInheritable Class ocx_line_c
    Implements IComparable
    Private m_data_posi As New UtilHwpCtrl.ocx_posi_t
    Private m_line_data As New System.Collections.ArrayList

    Public Sub New()
        m_data_posi.list = 0
        m_data_posi.para = 0
        m_data_posi.posi = 0
    End Sub
    ''' <summary>
    ''' The property is read-only, but callers still fill and change the returned list directly.
    ''' </summary>
    Public ReadOnly Property data() As System.Collections.ArrayList
        Get
            Return m_line_data
        End Get
    End Property
    Public Property posi() As UtilHwpCtrl.ocx_posi_t
        Get
            Return m_data_posi
        End Get
        Set(ByVal Value As UtilHwpCtrl.ocx_posi_t)
            m_data_posi.list = Value.list
            m_data_posi.para = Value.para
            m_data_posi.posi = Value.posi
        End Set
    End Property
    Public Property posi_list() As Integer
        Get
            Return CInt(m_data_posi.list)
        End Get
        Set(ByVal Value As Integer)
            m_data_posi.list = Value
        End Set
    End Property
    Public Property posi_para() As Integer
        Get
            Return CInt(m_data_posi.para)
        End Get
        Set(ByVal Value As Integer)
            m_data_posi.para = Value
        End Set
    End Property
    ''' <summary>
    ''' Gives the offset of the last stored character, or 0 when the line is empty, so it equals the
    ''' line end only if characters were added in order.
    ''' </summary>
    Public ReadOnly Property posi_last() As Integer
        Get
            Dim r_end As Integer = 0
            Dim r_data As ocx_data_c
            If m_line_data.Count > 0 Then
                Dim i_idx As Integer = m_line_data.Count
                r_data = CType(m_line_data(i_idx - 1), ocx_data_c)
                r_end = CInt(r_data.posi.posi)
            End If
            Return r_end
        End Get
    End Property

    ''' <summary>
    ''' Compares only paragraphs, and only when the other line's list is below 1; in every other
    ''' case the two lines count as equal.
    ''' </summary>
    Public Function CompareTo(ByVal obj As Object) As Integer Implements IComparable.CompareTo
        Dim intResult As Integer = 0
        Dim r_data As ocx_line_c
        r_data = CType(obj, ocx_line_c)
        Dim posi As UtilHwpCtrl.ocx_posi_t
        posi = r_data.posi
        If posi.list < 1 Then
            intResult = m_data_posi.para.CompareTo(r_data.posi.para)
        End If

        Return intResult
    End Function
    ''' <summary>
    ''' Builds the line's text into save and returns its length. It starts at the first character
    ''' that is not a space or tab, stops at the first carriage return, turns each run of spaces and
    ''' tabs into one space, and trims the result. For example, space, a, tab, space, b, CR, c
    ''' becomes "a b" and returns 3. A blank-only line yields "" and 0, and after an error save
    ''' stays "" because it is assigned only at the end.
    ''' </summary>
    Public Function GET_LINE_TEXT(ByRef save As String) As Integer
        Dim i_rslt As Integer = -1
        i_rslt = -1
        Try

            Dim idx As Integer = -1
            save = ""

            idx = -1

            '텍스트가 존재 하는지를 먼저 확인하고
            Dim i_ck2 As Integer
            For i_ck2 = 0 To m_line_data.Count - 1
                Dim r_data As ocx_data_c
                r_data = CType(m_line_data(i_ck2), ocx_data_c)
                If r_data.data = ControlChars.Cr Then Exit For
                If r_data.data = " "c Then
                    Continue For
                End If
                If r_data.data = vbTab Then
                    Continue For
                End If
                idx = i_ck2
                Exit For
            Next

            Dim real_chars As String = ""
            ' The loop runs at most once because of Exit While, so it acts as a guard that skips
            ' the copy when no text was found.
            While idx >= 0
                Dim blank_handle As Boolean = False
                For i_ck2 = idx To m_line_data.Count - 1
                    Dim r_data As ocx_data_c
                    r_data = CType(m_line_data(i_ck2), ocx_data_c)
                    If r_data.data = ControlChars.Cr Then Exit For
                    If r_data.data = " "c Or r_data.data = vbTab Then
                        If blank_handle = False Then
                            real_chars = real_chars + " "
                            blank_handle = True
                        End If
                    Else
                        real_chars = real_chars + r_data.data.ToString
                        blank_handle = False
                    End If
                Next
                real_chars = real_chars.Trim()
                Exit While
            End While
            save = real_chars.Trim()
            i_rslt = save.Length

        Catch ex As System.Exception
        Finally
            ' Finally overwrites the initial -1, so the return value is always the length of save.
            i_rslt = save.Length
        End Try
        Return i_rslt

    End Function
    ''' <summary>
    ''' Returns the index where the word starting at or after begi ends: SKIP_HEAD_BLNK finds the
    ''' first non-blank, then the scan stops on the next space or tab and returns that blank's
    ''' index. For "ab c" with begi 0, the scan visits 0 and 1, stops at 2 and returns 2. With no
    ''' blank it returns the last index; if no word is found it returns -1. This scan does not stop
    ''' at a carriage return.
    ''' </summary>
    Public Function NEXT_BLCK(ByVal begi As Integer) As Integer

        Dim i_rslt As Integer = 0
        Dim i_last As Integer
        Dim i_ck3 As Integer

        i_rslt = -1
        i_last = -1
        i_ck3 = -1
        i_ck3 = SKIP_HEAD_BLNK(begi)
        While i_ck3 >= 0
            Dim real_chars As String = ""
            For i_ck2 As Integer = i_ck3 To m_line_data.Count - 1
                i_last = i_ck2
                Dim r_data As ocx_data_c
                r_data = CType(m_line_data(i_ck2), ocx_data_c)
                If r_data.data = " "c Or r_data.data = vbTab Then Exit While
                If r_data.data = " " Then Exit While
            Next
            Exit While
        End While
        If i_last >= 0 Then
            i_rslt = i_last
        End If
        Return i_rslt
    End Function
    ''' <summary>
    ''' Returns the index of the first character at or after begi that is not a space or tab. It
    ''' returns -1 when a carriage return or the end comes first, or when begi is past the end. A
    ''' negative begi makes the ArrayList index throw.
    ''' </summary>
    Public Function SKIP_HEAD_BLNK(Optional ByVal begi As Integer = 0) As Integer
        Dim i_rslt As Integer = 0
        Dim i_last As Integer

        i_rslt = -1
        i_last = -1
        For i_ck2 As Integer = begi To m_line_data.Count - 1
            Dim r_data As ocx_data_c
            r_data = CType(m_line_data(i_ck2), ocx_data_c)
            If r_data.data = ControlChars.Cr Then Exit For
            If r_data.data = " "c Then
                Continue For
            End If
            If r_data.data = vbTab Then
                Continue For
            End If
            i_last = i_ck2
            Exit For
        Next
        If i_last >= 0 Then
            i_rslt = i_last
        End If
        Return i_rslt
    End Function

    ''' <summary>
    ''' Counts every character from begi up to the first carriage return except spaces and tabs,
    ''' including those in the middle; for example, "a b" followed by CR counts 2.
    ''' </summary>
    Public Function SIZE_REAL(Optional ByVal begi As Integer = 0) As Integer
        Dim i_rslt As Integer = 0
        Dim i_last As Integer

        i_rslt = 0
        i_last = 0
        For i_ck2 As Integer = begi To m_line_data.Count - 1
            Dim r_data As ocx_data_c
            r_data = CType(m_line_data(i_ck2), ocx_data_c)
            If r_data.data = ControlChars.Cr Then Exit For
            If r_data.data = " "c Then
                Continue For
            End If
            If r_data.data = vbTab Then
                Continue For
            End If
            i_last = i_last + 1
        Next

        i_rslt = i_last
        Return i_rslt
    End Function
End Class
''' <summary>
''' Keeps the ordered lines and objects of one document list; both ArrayLists are created once and
''' are never replaced.
''' </summary>
Public Class ocx_list_c
    Private m_line_data As New System.Collections.ArrayList
    Private m_objs_data As New System.Collections.ArrayList

    Public Sub New()

    End Sub
    Public ReadOnly Property line() As System.Collections.ArrayList
        Get
            Return m_line_data
        End Get
    End Property
    Public ReadOnly Property objs() As System.Collections.ArrayList
        Get
            Return m_objs_data
        End Get
    End Property

    ''' <summary>
    ''' Clear empties both lists in place, so references already taken from line and objs stay valid
    ''' and become empty.
    ''' </summary>
    Public Sub Clear()
        m_line_data.Clear()
        m_objs_data.Clear()
    End Sub
End Class
