' Stand-in for the suite's 800-wide function-key panel control cntFkeyPanel86; it works as
' cntFkeyPanel does.
Namespace cntFkeyPanel86

    Public Class cntFkeyPanel86
        Inherits cntFkeyPanel.cntFkeyPanel
    End Class

End Namespace
