' Stand-in for the suite's function-key panel control cntFkeyPanel: 24 function keys shown as two
' rows of 12, a message line and a progress bar.
Namespace cntFkeyPanel

    Public Class cntFkeyPanel
        Inherits UserControl

        Public mcntFPintF_FUNC(24) As Boolean
        Public mcntFPstrL_NAME(24) As String
        Public mcntFPstrB_NAME(24) As String
        Public mcntFPcolBColor(24) As Color
        Public mcntFPcolFColor(24) As Color
        Public mcntFPstrMsg As String = ""
        ''' <summary>(0) the progress bar's maximum, (1) its value.</summary>
        Public mcntFPintPbar(1) As Integer

        Public Event cntFkey_Down(ByVal e As Integer)
        Public Event cntFkey_Mouse(ByVal e As Boolean, ByVal intI As Integer)

        ''' <summary>0 while row one is shown, 12 while row two is.</summary>
        Private mintRowOffset As Integer
        Private ReadOnly mlblKey(11) As Label
        Private ReadOnly mlblMsg As New Label With {.BorderStyle = BorderStyle.Fixed3D, .TextAlign = ContentAlignment.MiddleLeft}
        Private ReadOnly mPbar As New ProgressBar

        Public Sub New()
            For j As Integer = 0 To 11
                Dim key As New Label With {.BorderStyle = BorderStyle.Fixed3D, .TextAlign = ContentAlignment.MiddleCenter, .Tag = j + 1}
                ' Labels take no focus, so a key pressed with the mouse leaves focus where it is
                ' until the form reacts to the key.
                AddHandler key.MouseDown, Sub(s, e) RaiseEvent cntFkey_Mouse(True, CInt(key.Tag) + mintRowOffset)
                AddHandler key.MouseLeave, Sub(s, e) RaiseEvent cntFkey_Mouse(False, CInt(key.Tag) + mintRowOffset)
                AddHandler key.Click, Sub(s, e) cntFkey_Down_Chk(CInt(key.Tag))
                mlblKey(j) = key
                Controls.Add(key)
            Next
            Controls.Add(mlblMsg)
            Controls.Add(mPbar)
            Font = New Font(SystemFonts.DefaultFont.FontFamily, 10)
            mcntFP_Init()
        End Sub

        Protected Overrides Sub OnLayout(e As LayoutEventArgs)
            MyBase.OnLayout(e)
            ' Layout also runs while the controls are still being made.
            If mPbar Is Nothing OrElse mlblKey(11) Is Nothing Then Exit Sub
            Dim keyWidth = (ClientSize.Width - 4) \ 12
            Dim keyHeight = ClientSize.Height \ 2
            For j As Integer = 0 To 11
                mlblKey(j).SetBounds(2 + j * keyWidth, 2, keyWidth - 2, keyHeight - 4)
            Next
            mlblMsg.SetBounds(2, keyHeight + 2, keyWidth * 9 - 2, ClientSize.Height - keyHeight - 6)
            mPbar.SetBounds(2 + keyWidth * 9, keyHeight + 2, keyWidth * 3 - 2, ClientSize.Height - keyHeight - 6)
        End Sub

        ''' <summary>Clears every key, the message and the progress bar.</summary>
        Public Sub mcntFP_Init()
            For i As Integer = 0 To 24
                mcntFPintF_FUNC(i) = False
                mcntFPstrL_NAME(i) = ""
                mcntFPstrB_NAME(i) = ""
                mcntFPcolBColor(i) = SystemColors.Control
                mcntFPcolFColor(i) = SystemColors.ControlText
            Next
            mcntFPstrMsg = ""
            mcntFPintPbar(0) = 0
            mcntFPintPbar(1) = 0
        End Sub

        ''' <summary>1 shows row one, 2 row two, 5 the message, 6 the progress bar.</summary>
        Public Sub cntsubFP_Disp(ByVal intMode As Integer)
            Select Case intMode
                Case 1, 2
                    mintRowOffset = (intMode - 1) * 12
                    For j As Integer = 0 To 11
                        Dim i = mintRowOffset + j + 1
                        mlblKey(j).Text = mcntFPstrL_NAME(i) & vbCrLf & mcntFPstrB_NAME(i)
                        mlblKey(j).Enabled = mcntFPintF_FUNC(i)
                        mlblKey(j).BackColor = If(mcntFPintF_FUNC(i), mcntFPcolBColor(i), SystemColors.Control)
                        mlblKey(j).ForeColor = mcntFPcolFColor(i)
                    Next
                Case 5
                    mlblMsg.Text = mcntFPstrMsg
                Case 6
                    mPbar.Maximum = Math.Max(mcntFPintPbar(0), 1)
                    mPbar.Value = Math.Max(0, Math.Min(mcntFPintPbar(1), mPbar.Maximum))
            End Select
            Refresh()
        End Sub

        ''' <summary>Raises cntFkey_Down for key intKey of the shown row, when that key is enabled.</summary>
        Public Sub cntFkey_Down_Chk(ByVal intKey As Integer)
            Dim i = intKey + mintRowOffset
            If i >= 1 AndAlso i <= 24 AndAlso mcntFPintF_FUNC(i) Then RaiseEvent cntFkey_Down(i)
        End Sub

    End Class

End Namespace
