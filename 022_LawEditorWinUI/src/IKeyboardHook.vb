' Declares one method through which callers request a keyboard hook, picking the hook type by an
' integer.
Imports LawEditor.Util.Analyzer.NormalView.NormalLawFileAnal
Imports LawEditor.Util.Analyzer.NormalView


Public Interface IKeyboardHook
    Sub RequestHook(ByVal intHookType As Integer)

End Interface
