' Stand-in for the suite's 800-wide header panel control cntHeadPanel86; it works as cntHeadPanel
' does.
Namespace cntHaedPanel86

    Public Class cntHeadPanel86
        Inherits cntHaedPanel.cntHeadPanel
    End Class

End Namespace
