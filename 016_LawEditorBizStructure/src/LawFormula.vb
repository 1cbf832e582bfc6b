''' <summary>
''' Serializable data with no behavior: LawFormula holds a string and a root LawFormulaForm, whose
''' list of child LawFormulaForm objects makes a tree.
''' </summary>
<Serializable()> _
Public Class LawFormula
    Public Property Cont As String
    Public Property FormulaMap As LawFormulaForm


End Class
<Serializable()> _
Public Class LawFormulaForm
    Public Property Var As String
    Public Property Sym As String
    Public Property SymType As LawCommonCd.FormulaType
    Public Property FormulaFormList As List(Of LawFormulaForm)

End Class
