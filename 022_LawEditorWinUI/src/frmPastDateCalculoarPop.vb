''' <summary>
''' The elapsed-day calculator (경과한 날 계산기): the day on which a period of days, months or years
''' counted from a base day has elapsed.
''' </summary>
Public Class frmPastDateCalculoarPop
    Inherits DevExpress.XtraEditors.XtraForm

    Private ReadOnly dtBase As New DateTimePicker()
    Private ReadOnly txtDegree As New NumericUpDown()
    Private ReadOnly cmbDateType As New ComboBox()
    Private ReadOnly lblResult As New Label()

    ''' <param name="dateDegree">The length of the period, or Nothing.</param>
    ''' <param name="dateType">The unit's index: 0 days, 1 months, 2 years; or Nothing.</param>
    Public Sub New(ByVal dateDegree As String, ByVal dateType As String)
        SetUpWindow(Me, "frmPastDateCalculoarPop", "경과한 날 계산기", 340, 170, True)

        dtBase.Format = DateTimePickerFormat.Long
        txtDegree.Maximum = 10000
        cmbDateType.DropDownStyle = ComboBoxStyle.DropDownList
        cmbDateType.Items.AddRange(New Object() {"일", "개월", "년"})
        cmbDateType.SelectedIndex = 0
        lblResult.AutoSize = True
        lblResult.Font = New Font(Me.Font, FontStyle.Bold)

        Dim table As TableLayoutPanel = NewRowTable(Me)
        AddRow(table, "기준일(공포일)", dtBase)
        AddRow(table, "기간", txtDegree)
        AddRow(table, "단위", cmbDateType)
        AddRow(table, "경과한 날", lblResult)
        Dim buttons() As Button = AddButtonBar(Me, "닫기", "계산")
        Me.CancelButton = buttons(0)
        AddHandler buttons(1).Click, Sub(s, e) Calculate()

        Dim degree As Integer
        If Integer.TryParse(dateDegree, degree) AndAlso degree >= 0 Then txtDegree.Value = Math.Min(degree, CInt(txtDegree.Maximum))
        Dim typeIndex As Integer
        If Integer.TryParse(dateType, typeIndex) AndAlso typeIndex >= 0 AndAlso typeIndex < cmbDateType.Items.Count Then cmbDateType.SelectedIndex = typeIndex
        AddHandler dtBase.ValueChanged, Sub(s, e) Calculate()
        AddHandler txtDegree.ValueChanged, Sub(s, e) Calculate()
        AddHandler cmbDateType.SelectedIndexChanged, Sub(s, e) Calculate()
        Calculate()
    End Sub

    ''' <summary>
    ''' The day on which the period from the base day has elapsed: counting starts the next day, a
    ''' period of months or years ends the day before the matching day (or at the end of a month that
    ''' has no such day), and the elapsed day is the one after the end.
    ''' </summary>
    Public Shared Function PastDate(ByVal baseDate As Date, ByVal degree As Integer, ByVal dateType As Integer) As Date
        Dim start As Date = baseDate.Date.AddDays(1)
        If dateType <> 1 AndAlso dateType <> 2 Then Return start.AddDays(degree)
        Dim target As Date = start.AddMonths(If(dateType = 2, degree * 12, degree))
        If target.Day <> start.Day Then Return target.AddDays(1)
        Return target
    End Function

    Private Sub Calculate()
        ' The period as the box shows it: Mono's NumericUpDown can miss a typed edit and keep its old Value.
        Dim result As Date = PastDate(dtBase.Value, CInt(Val(txtDegree.Text)), cmbDateType.SelectedIndex)
        lblResult.Text = result.ToString("yyyy. M. d.") & " (" & result.ToString("ddd") & ")"
    End Sub

End Class
