' Stand-in for the suite's header panel control cntHeadPanel: the title and the header items
' mcntHP_NAME(0..11).
Namespace cntHaedPanel

    Public Class cntHeadPanel
        Inherits UserControl

        ''' <summary>(0) title, (1) system name, (2) version, (3..10) store, terminal and staff, (11) printer.</summary>
        Public mcntHP_NAME(11) As String

        Private ReadOnly mlblTitle As New Label With {.Dock = DockStyle.Fill, .TextAlign = ContentAlignment.MiddleLeft}
        Private ReadOnly mlblItem(11) As Label

        Public Sub New()
            BackColor = Color.LightSteelBlue
            mlblTitle.Font = New Font(SystemFonts.DefaultFont.FontFamily, 18, FontStyle.Bold)
            Dim items As New FlowLayoutPanel With {.Dock = DockStyle.Bottom, .Height = 24}
            For i As Integer = 1 To 11
                mlblItem(i) = New Label With {.AutoSize = True, .Margin = New Padding(4)}
                items.Controls.Add(mlblItem(i))
            Next
            Controls.Add(mlblTitle)
            Controls.Add(items)
            mcntHP_Init()
        End Sub

        Public Sub mcntHP_Init()
            For i As Integer = 0 To 11
                mcntHP_NAME(i) = ""
            Next
        End Sub

        ''' <summary>Shows the header items.</summary>
        Public Sub mcntHP_Disp()
            mlblTitle.Text = mcntHP_NAME(0)
            For i As Integer = 1 To 11
                mlblItem(i).Text = mcntHP_NAME(i)
            Next
        End Sub

    End Class

End Namespace
