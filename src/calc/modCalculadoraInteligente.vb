' A Windows Forms calculator that builds an input box, a result label and a six-column grid of
' buttons, then evaluates whatever is typed with mXparser on a half-second timer. Buttons edit the
' input at the caret, AC clears it, and "=" copies the shown result back into it. The timer
' handler rewrites "Ans" and "a % b" before parsing, and shows "0" for empty, NaN or failing
' input. The handlers share lastResult, ansValue and lastExpression: lastExpression stops repeat
' evaluation, lastResult holds the last valid result, and ansValue holds the value put in for Ans.
Imports org.mariuszgromada.math.mxparser

Namespace CALC
    Partial Public Class SmartCalculator : Inherits Form
        Private lastResult As Double = 0.0
        Private ansValue As Double = 0.0
        Private lastExpression As String
        ''' <summary>
        ''' Parallel to buttonInserts: index i pairs a caption with the text it inserts, and also
        ''' fixes the button's grid cell, so both arrays must keep the same order and length (30
        ''' each, five rows of six).
        ''' </summary>
        Private buttonTexts() As String = {"π", "e", "Ans", "√", "x!", "%", "(", ")", "AC", "sin", "cos", "tan", "log", "ln", "7", "8", "9", "+", "4", "5", "6", "-", "1", "2", "3", "*", "0", ".", "=", "/"}
        Private buttonInserts() As String = {"pi", "e", "Ans", "sqrt(", "!", "%", "(", ")", "AC", "sin(", "cos(", "tan(", "log10(", "ln(", "7", "8", "9", "+", "4", "5", "6", "-", "1", "2", "3", "*", "0", ".", "=", "/"}

        Public Sub New()
            Me.Text = "Calculadora"
            Me.Size = New Size(640, 330)
            Me.FormBorderStyle = Windows.Forms.FormBorderStyle.FixedSingle
            Me.MaximizeBox = False
            Me.BackColor = Color.FromArgb(20, 20, 20)
            Me.StartPosition = FormStartPosition.CenterScreen

            ' Entrada (Expresiones)
            inputBox = New RichTextBox With {
                .Font = New Font("Consolas", 14),
                .ForeColor = Color.White,
                .BackColor = Color.FromArgb(30, 30, 30),
                .BorderStyle = BorderStyle.None,
                .Location = New Point(20, 10),
                .Size = New Size(590, 40),
                .Multiline = False
            }
            Me.Controls.Add(inputBox)

            ' Resultado
            resultLabel = New Label With {
                .Text = "0",
                .Font = New Font("Segoe UI", 18, FontStyle.Bold),
                .ForeColor = Color.LimeGreen,
                .TextAlign = ContentAlignment.MiddleRight,
                .Location = New Point(20, 55),
                .Size = New Size(590, 40)
            }
            Me.Controls.Add(resultLabel)

            ' Botones
            Dim startX = 20
            Dim startY = 100
            Dim btnWidth = 70
            Dim btnHeight = 35
            Dim columns = 6

            For i = 0 To buttonTexts.Length - 1
                ' Column is i Mod 6 and row is i \ 6, with 75 px steps across and 40 px down; for
                ' i = 14 ("7") that gives column 2, row 2, at (170, 180).
                Dim btn As New Button With {
                    .Text = buttonTexts(i),
                    .Font = New Font("Segoe UI", 10, FontStyle.Bold),
                    .Size = New Size(btnWidth, btnHeight),
                    .Location = New Point(startX + (i Mod columns) * (btnWidth + 5), startY + (i \ columns) * (btnHeight + 5)),
                    .FlatStyle = FlatStyle.Flat
                }
                btn.FlatAppearance.BorderSize = 0
                btn.BackColor = If(btn.Text = "=", Color.LightBlue, Color.FromArgb(45, 45, 45))
                btn.ForeColor = Color.White

                ' Captura segura para evitar problemas en el lambda
                Dim index As Integer = i
                AddHandler btn.Click, Sub(sender, ev)
                                          Dim insertValue As String = buttonInserts(index)

                                          ' lastResult is kept, so the next tick sees an empty
                                          ' input and moves it into ansValue.
                                          If buttonTexts(index) = "AC" Then
                                              inputBox.Clear()
                                              resultLabel.Text = "0"
                                          ElseIf buttonTexts(index) = "=" Then
                                              ' When the label shows lastResult, its full value is copied, not the
                                              ' text that the label rounds to five decimals.
                                              Dim shown As String = lastResult.ToString("0.#####", System.Globalization.CultureInfo.InvariantCulture)
                                              ' If the label shows "0" from an error, NaN or empty
                                              ' input while lastResult holds something else, that
                                              ' "0" text is copied instead.
                                              inputBox.Text = If(resultLabel.Text = shown, lastResult.ToString("R", System.Globalization.CultureInfo.InvariantCulture), resultLabel.Text)
                                          Else
                                              ' Function tokens get their closing parenthesis at
                                              ' once, and the caret lands between them: "sin("
                                              ' inserted at position 3 leaves the caret at 7. A
                                              ' selection is not replaced on this path, because
                                              ' only Text is rebuilt.
                                              If insertValue.EndsWith("(") Then
                                                  Dim paren As String = insertValue & ")"
                                                  Dim pos = inputBox.SelectionStart
                                                  inputBox.Text = inputBox.Text.Insert(pos, paren)
                                                  inputBox.SelectionStart = pos + insertValue.Length
                                              Else
                                                  ' SelectedText replaces any selection, or inserts at
                                                  ' the caret when nothing is selected.
                                                  inputBox.SelectedText = insertValue
                                              End If
                                          End If
                                      End Sub
                Me.Controls.Add(btn)
            Next

            ' Timer para evaluación
            calcTimer = New Timer With {.Interval = 500}
            ' Polling replaces a text-changed handler, so an edit shows its result up to about 500
            ' ms later.
            AddHandler calcTimer.Tick, AddressOf EvaluateExpression
            calcTimer.Start()
        End Sub

        Private Sub EvaluateExpression(sender As Object, e As EventArgs)
            Try
                Dim mathExpr As String = inputBox.Text
                ' Without this check, the 500 ms timer would evaluate unchanged input on every
                ' tick.
                If String.Equals(mathExpr, lastExpression) Then Return
                ' Ans keeps its value while the input is typed on or erased back, so the partial
                ' results of the expression being typed don't change it. An empty or replaced input
                ' starts a new expression, and Ans then takes the last result.
                If lastExpression Is Nothing OrElse mathExpr.Trim() = "" OrElse Not (mathExpr.StartsWith(lastExpression) OrElse lastExpression.StartsWith(mathExpr)) Then ansValue = lastResult
                lastExpression = mathExpr
                If mathExpr Is Nothing OrElse mathExpr.Trim() = "" Then
                    resultLabel.Text = "0"
                    Return
                End If

                ' Ans is swapped for its invariant-culture text before the % rewrite, so with
                ' ansValue 2.5, "Ans*3" becomes "2.5*3".
                mathExpr = mathExpr.Replace("Ans", ansValue.ToString(System.Globalization.CultureInfo.InvariantCulture))
                ' Only two plain numbers around % are rewritten: "50%200" becomes "(50 / 100) *
                ' 200", which is 100. Any other % is passed to mXparser unchanged.
                mathExpr = System.Text.RegularExpressions.Regex.Replace(mathExpr, "(\d+(\.\d+)?)\s*%\s*(\d+(\.\d+)?)", "($1 / 100) * $3")
                Dim exp As New Expression(mathExpr)
                Dim result As Double = exp.calculate()

                If Double.IsNaN(result) Then
                    resultLabel.Text = "0"
                Else
                    ' Shows at most five decimals, so 1/3 shows "0.33333", with "." as the decimal
                    ' point; "=" copies the full value in lastResult.
                    resultLabel.Text = result.ToString("0.#####", System.Globalization.CultureInfo.InvariantCulture)
                    ' Only a non-NaN result updates lastResult, so "=" and Ans always use the last
                    ' value that evaluated.
                    lastResult = result
                End If
            Catch ex As Exception
                ' lastExpression was already set, so the same failing text is not tried again on
                ' later ticks.
                resultLabel.Text = "0"
            End Try
        End Sub

    End Class
End Namespace

Namespace CALC
Module App
    Sub Main()
        ' Visual styles and text rendering are set before the form is created, and Run blocks
        ' until the calculator window closes.
        Application.EnableVisualStyles() : Application.SetCompatibleTextRenderingDefault(False) : Application.Run(New SmartCalculator())
    End Sub
End Module

End Namespace
