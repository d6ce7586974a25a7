' Replacement for the maker's header bar (CntHP) and function-key bar (CntFP) controls of the
' print-range dialog (namespace clsCommDB).
Namespace clsCommDB

    ''' <summary>The header bar: slot 0 (the title) large, slots 1 to 11 in a row below it.</summary>
    Public Class CntHP
        Inherits UserControl

        Public mcntHP_NAME(11) As String
        Private mlblName(11) As Label

        Public Sub New()
            Height = 64
            TabStop = False
            BackColor = Color.LightSteelBlue
            Dim pnl As New FlowLayoutPanel With {.Dock = DockStyle.Bottom, .Height = 26}
            For ii As Integer = 0 To 11
                mlblName(ii) = New Label With {.AutoSize = True}
                If ii > 0 Then pnl.Controls.Add(mlblName(ii))
            Next
            mlblName(0).Font = New Font("IPAGothic", 16, FontStyle.Bold)
            mlblName(0).Location = New Point(8, 4)
            Controls.AddRange({mlblName(0), pnl})
        End Sub

        ''' <summary>Empties the 12 slots.</summary>
        Public Sub mcntHP_Init()
            For ii As Integer = 0 To 11
                mcntHP_NAME(ii) = ""
            Next
            mcntHP_Disp()
        End Sub

        ''' <summary>Shows the 12 slots.</summary>
        Public Sub mcntHP_Disp()
            For ii As Integer = 0 To 11
                mlblName(ii).Text = mcntHP_NAME(ii)
            Next
        End Sub
    End Class

    ''' <summary>
    ''' The function-key bar: the message and the progress bar, then one button per key, F1 to F12
    ''' in the first row and Shift+F1 to Shift+F12 (13 to 24) in the second.
    ''' </summary>
    Public Class CntFP
        Inherits UserControl

        Public mcntFPintF_FUNC(24) As Boolean
        Public mcntFPstrL_NAME(24) As String
        Public mcntFPstrB_NAME(24) As String
        Public mcntFPcolBColor(24) As Color
        Public mcntFPcolFColor(24) As Color
        Public mcntFPstrMsg As String = ""
        Public mcntFPintPbar(1) As Integer

        ''' <summary>A key button was clicked (1 to 24).</summary>
        Friend Event FkeyClick(ByVal intKey As Integer)

        Private mbtnKey(24) As Button
        Private mlblMsg As New Label With {.Bounds = New Rectangle(4, 4, 760, 24), .ForeColor = Color.Red}
        Private mpbrBar As New ProgressBar With {.Bounds = New Rectangle(770, 6, 230, 18)}

        Public Sub New()
            Height = 134
            TabStop = False
            ' A click on a key does not wait for the field's check: the field's Leave still checks it.
            CausesValidation = False
            Controls.AddRange({mlblMsg, mpbrBar})
            For ii As Integer = 1 To 24
                Dim intKey As Integer = ii
                ' TabStop off: the keys are reached by their function keys, not by Tab or Enter.
                mbtnKey(ii) = New Button With {.Name = "btnF" & ii, .TabStop = False, .CausesValidation = False, .Enabled = False,
                    .Bounds = New Rectangle(4 + ((ii - 1) Mod 12) * 83, 32 + ((ii - 1) \ 12) * 50, 80, 46)}
                AddHandler mbtnKey(ii).Click, Sub(s, e) RaiseEvent FkeyClick(intKey)
                Controls.Add(mbtnKey(ii))
            Next
        End Sub

        ''' <summary>Clears the keys' flags, captions and colours and the message.</summary>
        Public Sub mcntFP_Init()
            Array.Clear(mcntFPintF_FUNC, 0, 25)
            Array.Clear(mcntFPstrL_NAME, 0, 25)
            Array.Clear(mcntFPstrB_NAME, 0, 25)
            Array.Clear(mcntFPcolBColor, 0, 25)
            Array.Clear(mcntFPcolFColor, 0, 25)
            mcntFPstrMsg = ""
        End Sub

        ''' <summary>1: the keys (caption, colours, on when mcntFPintF_FUNC); 5: the message; 6: the progress (mcntFPintPbar: 0 maximum, 1 value).</summary>
        Public Sub cntsubFP_Disp(ByVal intMode As Integer)
            Select Case intMode
                Case 1
                    For ii As Integer = 1 To 24
                        With mbtnKey(ii)
                            .Text = mcntFPstrL_NAME(ii) & vbCrLf & mcntFPstrB_NAME(ii)
                            .BackColor = mcntFPcolBColor(ii)
                            .ForeColor = mcntFPcolFColor(ii)
                            .Enabled = mcntFPintF_FUNC(ii)
                        End With
                    Next
                Case 5
                    mlblMsg.Text = mcntFPstrMsg
                    mlblMsg.Refresh()
                Case 6
                    mpbrBar.Maximum = mcntFPintPbar(0)
                    mpbrBar.Value = Math.Min(mcntFPintPbar(1), mpbrBar.Maximum)
                    mpbrBar.Refresh()
            End Select
        End Sub
    End Class

End Namespace
