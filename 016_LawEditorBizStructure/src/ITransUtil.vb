' Declares one method that turns a LawViewType into a String.
Imports LawEditor.FrameWork.Com

Public Interface ITransUtil

    Function InverseTransformation(viewType As LawViewType) As String

End Interface
