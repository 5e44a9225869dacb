' Compiles a formula in the variable Z into a reverse-Polish program and evaluates that program
' for a given complex z. Parse upper-cases the text and rewrites E notation as powers of ten. It
' then draws tokens from GetNextToken and orders them with the Priority1 and Priority2 tables,
' writing operand and operator codes to rpStack and literal values to Cr and Ci. Evaluate walks
' rpStack with its own stack of real and imaginary parts, using Expf, Logf and Phase for powers
' and the elementary functions. All state lives in module fields, so Evaluate runs whatever the
' last Parse built, and PhaseLow and PhaseHigh choose the branch of every logarithm.
Imports System.Math
Module NewParse

    Public Instring As String
    Public LastChar As Integer, ThisChar As Integer
    Dim chars2() As Char = {"%", "&", "@"}  'intended for constants, if I decide to implement them
    ''' <summary>
    ''' Phase and Phase1 shift each angle by whole turns into the range from PhaseLow up to but not
    ''' including PhaseHigh, which fixes the branch used by LOG and by powers.
    ''' </summary>
    Public PhaseLow As Double, PhaseHigh As Double
    ''' <summary>
    ''' Both tables are indexed by token code: 0 Z, 1 unary plus, 2 unary minus, 3 add, 4 subtract,
    ''' 5 multiply, 6 divide, 7 power, 8 close parenthesis, 9 open parenthesis, and 10 to 15 EXP(
    ''' LOG( SIN( COS( TAN( ATN(. Priority1 rates a code already on the operator stack, and
    ''' Priority2 rates an incoming one.
    ''' </summary>
    Public Priority1() As Integer = {0, 6, 6, 2, 2, 4, 4, 6, 9, 0, 0, 0, 0, 0, 0, 0}
    ''' <summary>
    ''' A stacked code is moved to output while its Priority1 exceeds the incoming Priority2.
    ''' Multiply over multiply is 4 against 3, so it pops and products group left. Power over power
    ''' is 6 against 7, so it stays and powers group right. Openers rate 0 on the stack, so they
    ''' wait for a close parenthesis.
    ''' </summary>
    Public Priority2() As Integer = {0, 7, 7, 1, 1, 3, 3, 7, 0, 7, 7, 7, 7, 7, 7, 7}
    ''' <summary>
    ''' rpStack holds the program from index 1 to rpIndx. A code of zero or below is an operand: 0
    ''' for z, or -k for the constant in Cr(k) and Ci(k). A positive code is an operator. Slot 0 of
    ''' Cr and Ci is kept for z, so constants start at 1.
    ''' </summary>
    Public rpStack(80) As Integer, Cr(30) As Double, Ci(30) As Double, rpIndx As Integer, cIndx As Integer
    ''' <summary>
    ''' OperandExpected is True at the start and after an operator or opener. It decides whether +
    ''' and - are unary, and whether a name or parenthesis becomes an implied multiplication.
    ''' </summary>
    Public ThisConstr As Double, ThisConsti As Double, OperandExpected As Boolean
    Public PlotAbort As Boolean

    Public Sub ShowError(ByVal message As String)
        MsgBox(message + vbCrLf + Mid(Instring, 1, ThisChar) + " <-")
        PlotAbort = True
    End Sub


    ''' <summary>
    ''' Returns the index of the first non-space character after I. Past the end Mid gives an empty
    ''' string, which stops the loop, so at the end of the input the result is LastChar + 1 and the
    ''' parse loop ends.
    ''' </summary>
    Public Function NextChar(ByVal I As Integer) As Integer
        On Error Resume Next
        NextChar = I + 1
        Do While Mid(Instring, NextChar, 1) = " " And NextChar <= LastChar 'ignore whitespace
            NextChar += 1
        Loop
    End Function
    ''' <summary>
    ''' Returns the code of the token at ThisChar and moves ThisChar past it. -1 means a literal is
    ''' now in ThisConstr and ThisConsti; -2 means ShowError has set PlotAbort. An operand right
    ''' after an operand returns 5 without moving ThisChar, so the next call re-reads that
    ''' character: "2Z" yields 2, multiply, Z.
    ''' </summary>
    Public Function GetNextToken()
        On Error Resume Next
        Select Case Mid(Instring, ThisChar, 1)
            Case ".", "0", "1", "2", "3", "4", "5", "6", "7", "8", "9"
                If OperandExpected Then
                    Dim [Decimal] As Integer = 0, Position As Integer = 0, fractional As Double = 0, _
                    Char1 As String = Mid(Instring, ThisChar, 1)
                    Dim ThisChar2 As Integer = ThisChar
                    ' All digits are gathered as one integer while Position counts those after the
                    ' point. For "12.5", fractional is 125 and Position is 1, and 125 times 10^-1
                    ' gives 12.5.
                    Do While Char1 = "." Or (Char1 >= "0" And Char1 <= "9") 'Assume a number
                        If Char1 = "." Then
                            [Decimal] = 1
                        Else
                            Position += [Decimal]
                            fractional = (fractional * 10) + Val(Char1)
                        End If
                        ThisChar2 += 1
                        Char1 = Mid(Instring, ThisChar2, 1)
                    Loop
                    fractional *= 10 ^ -Position
                    If Char1 = "I" Then   'its an imaginary number
                        ThisConstr = 0
                        ThisConsti = fractional
                    Else
                        ThisConstr = fractional
                        ThisConsti = 0
                        ThisChar2 -= 1
                    End If
                    GetNextToken = -1  'signal that it is a constant
                    OperandExpected = False
                    ThisChar = NextChar(ThisChar2)
                Else
                    ShowError("Operator expected")
                    GetNextToken = -2
                End If
            Case "I"
                If OperandExpected Then
                    ThisConstr = 0
                    ThisConsti = 1
                    GetNextToken = -1
                    OperandExpected = False
                    ThisChar = NextChar(ThisChar)
                Else
                    GetNextToken = 5  'multiplication
                    OperandExpected = True
                End If
            Case "P"
                If Mid(Instring, ThisChar, 2) = "PI" Then
                    If OperandExpected Then
                        ThisConstr = Pi
                        ThisConsti = 0
                        GetNextToken = -1
                        OperandExpected = False
                        ThisChar = NextChar(ThisChar + 1)
                    Else
                        GetNextToken = 5   'multiplication
                        OperandExpected = True
                    End If
                Else
                    ShowError("Unknown syntax")
                    GetNextToken = -2
                End If
            Case "Z"
                If OperandExpected Then
                    GetNextToken = 0
                    OperandExpected = False
                    ThisChar = NextChar(ThisChar)
                Else
                    GetNextToken = 5
                    OperandExpected = True
                End If
            Case "+"
                ' Where an operand is expected, + and - are unary (codes 1 and 2) and
                ' OperandExpected stays True; after an operand they are binary (3 and 4). Evaluate
                ' has no case for 1, so a unary plus changes nothing.
                If OperandExpected Then
                    GetNextToken = 1
                    ThisChar = NextChar(ThisChar)
                Else
                    GetNextToken = 3
                    OperandExpected = True
                    ThisChar = NextChar(ThisChar)
                End If
            Case "-"
                If OperandExpected Then
                    GetNextToken = 2
                    ThisChar = NextChar(ThisChar)
                Else
                    GetNextToken = 4
                    OperandExpected = True
                    ThisChar = NextChar(ThisChar)
                End If
            Case "*"
                If OperandExpected Then
                    ShowError("Operand expected")
                    GetNextToken = -2
                Else
                    GetNextToken = 5
                    OperandExpected = True
                    ThisChar = NextChar(ThisChar)
                End If
            Case "/"
                If OperandExpected Then
                    ShowError("Operand expected")
                    GetNextToken = -2
                Else
                    GetNextToken = 6
                    OperandExpected = True
                    ThisChar = NextChar(ThisChar)
                End If
            Case "^"
                If OperandExpected Then
                    ShowError("Operand expected")
                    GetNextToken = -2
                Else
                    GetNextToken = 7
                    OperandExpected = True
                    ThisChar = NextChar(ThisChar)
                End If
            Case ")"
                If OperandExpected Then
                    ShowError("Operand expected")
                    GetNextToken = -2
                Else
                    GetNextToken = 8
                    ThisChar = NextChar(ThisChar)
                End If
            Case "("
                If OperandExpected Then
                    GetNextToken = 9
                    ThisChar = NextChar(ThisChar)
                Else
                    GetNextToken = 5
                    OperandExpected = True
                End If
            Case "E"
                ' A function name matches only with its "(" attached. ThisChar + 3 makes NextChar
                ' step past the "(", so each function code also opens a parenthesis that the
                ' matching ")" closes.
                If Mid(Instring, ThisChar, 4) = "EXP(" Then
                    If OperandExpected Then
                        GetNextToken = 10
                        ThisChar = NextChar(ThisChar + 3)
                    Else
                        GetNextToken = 5
                        OperandExpected = True
                    End If
                Else
                    ShowError("Unknown syntax")
                    GetNextToken = -2
                End If
            Case "L"
                If Mid(Instring, ThisChar, 4) = "LOG(" Then
                    If OperandExpected Then
                        GetNextToken = 11
                        ThisChar = NextChar(ThisChar + 3)
                    Else
                        GetNextToken = 5
                        OperandExpected = True
                    End If
                Else
                    ShowError("Unknown syntax")
                    GetNextToken = -2
                End If
            Case "S"
                If Mid(Instring, ThisChar, 4) = "SIN(" Then
                    If OperandExpected Then
                        GetNextToken = 12
                        ThisChar = NextChar(ThisChar + 3)
                    Else
                        GetNextToken = 5
                        OperandExpected = True
                    End If
                Else
                    ShowError("Unknown syntax")
                    GetNextToken = -2
                End If
            Case "C"
                If Mid(Instring, ThisChar, 4) = "COS(" Then
                    If OperandExpected Then
                        GetNextToken = 13
                        ThisChar = NextChar(ThisChar + 3)
                    Else
                        GetNextToken = 5
                        OperandExpected = True
                    End If
                Else
                    ShowError("Unknown syntax")
                    GetNextToken = -2
                End If
            Case "T"
                If Mid(Instring, ThisChar, 4) = "TAN(" Then
                    If OperandExpected Then
                        GetNextToken = 14
                        ThisChar = NextChar(ThisChar + 3)
                    Else
                        GetNextToken = 5
                        OperandExpected = True
                    End If
                Else
                    ShowError("Unknown syntax")
                    GetNextToken = -2
                End If
            Case "A"
                If Mid(Instring, ThisChar, 4) = "ATN(" Then
                    If OperandExpected Then
                        GetNextToken = 15
                        ThisChar = NextChar(ThisChar + 3)
                    Else
                        GetNextToken = 5
                        OperandExpected = True
                    End If
                Else
                    ShowError("Unknown syntax")
                    GetNextToken = -2
                End If
            Case Else
                ShowError("Unknown syntax")
                GetNextToken = -2
        End Select
    End Function

    ''' <summary>
    ''' Fills rpStack, Cr and Ci from FunctionString and returns PlotAbort, so True means the text
    ''' was rejected.
    ''' </summary>
    Public Function Parse(ByVal FunctionString As String) As Boolean  'model from REVERSPN.BAS, presented in QBasic
        Dim ThisChar2 As Integer, ThisChar3 As Integer, tempstring As String, token As Integer, _
            stack(50) As Integer, stackindx As Integer, Par As Integer, Mantissa As Integer, ExpEnd As Integer
        On Error Resume Next
        Instring = UCase(FunctionString)
        LastChar = Len(Instring)
        ThisChar2 = 1
        ' Every E that does not begin "EXP(" becomes "*10^", so "2E-3" reads as 2*10^-3. After
        ' digits the number is bracketed, "(2*10^-3)", so "1/2E-3" divides by the whole number.
        ' None of the other names holds an E. Searching again from ThisChar3 + 1 steps over the
        ' inserted text.
        ThisChar3 = InStr(ThisChar2, Instring, "E")
        Do While ThisChar3 <> 0  'convert occurences of e to 10^
            If Mid(Instring, ThisChar3, 4) <> "EXP(" Then
                Mantissa = ThisChar3
                ' Mantissa walks left over the digits and points just before the E. If there are
                ' none, it stays equal to ThisChar3 and the unbracketed "*10^" replacement is
                ' kept.
                Do While Mantissa > 1 AndAlso InStr(".0123456789", Mid(Instring, Mantissa - 1, 1)) > 0
                    Mantissa -= 1
                Loop
                ExpEnd = ThisChar3 + 1
                If Mid(Instring, ExpEnd, 1) = "-" Or Mid(Instring, ExpEnd, 1) = "+" Then ExpEnd += 1
                Do While ExpEnd <= LastChar AndAlso InStr(".0123456789", Mid(Instring, ExpEnd, 1)) > 0
                    ExpEnd += 1
                Loop
                tempstring = Left(Instring, ThisChar3 - 1) + "*10^" + Right(Instring, LastChar - ThisChar3)
                If Mantissa < ThisChar3 Then tempstring = Left(Instring, Mantissa - 1) + "(" + Mid(Instring, Mantissa, ThisChar3 - Mantissa) _
                    + "*10^" + Mid(Instring, ThisChar3 + 1, ExpEnd - ThisChar3 - 1) + ")" + Mid(Instring, ExpEnd)
                Instring = tempstring
                LastChar = Len(Instring)
            End If
            ThisChar2 = ThisChar3 + 1
            ThisChar3 = InStr(ThisChar2, Instring, "E")
        Loop
        ThisChar = NextChar(0)
        PlotAbort = False
        OperandExpected = True
        rpIndx = 0
        cIndx = 0
        stackindx = 0
        Par = 0
        Do While ThisChar <= LastChar And Not PlotAbort
            token = GetNextToken()
            ' Each literal takes the next slot of Cr and Ci, and its code becomes minus that slot,
            ' so the first literal goes to rpStack as -1.
            If token = -1 Then  '-1 signals confts and vars
                cIndx += 1
                Cr(cIndx) = ThisConstr
                Ci(cIndx) = ThisConsti
                token = -cIndx
            End If
            If token > 0 Then   '=0 signals variable, all other negative #s reserved for future constants and variables
                If stackindx = 0 Then
                    stackindx += 1
                    stack(stackindx) = token
                Else
                    ' Worked example "Z^2+1": Z goes out as 0, ^ is stacked, and 2 goes out as -1.
                    ' The + (incoming 1) then pops ^ (stacked 6) before it is stacked itself. 1
                    ' goes out as -2, and draining adds +, giving 0, -1, 7, -2, 3.
                    Do While stackindx > 0 And Priority1(stack(stackindx)) > Priority2(token) 'Priority rule 2
                        ' A close parenthesis on top rates 9, so the next token always reaches it.
                        ' The code below it must be an opener. Both are removed and the opener is
                        ' written after its argument; a plain "(" is then taken back off, so only
                        ' function codes remain. "SIN(Z)" compiles to 0, 12.
                        If stack(stackindx) = 8 Then
                            If Priority1(stack(stackindx - 1)) <> 0 Then
                                ThisChar = ThisChar - 1
                                ShowError("Unbalanced parentheses")
                            Else
                                stackindx -= 2
                                rpIndx += 1
                                rpStack(rpIndx) = stack(stackindx + 1)
                                If rpStack(rpIndx) = 9 Then
                                    rpIndx -= 1
                                End If
                            End If
                        Else
                            rpIndx += 1
                            rpStack(rpIndx) = stack(stackindx)
                            stackindx -= 1
                        End If
                    Loop
                    stackindx += 1
                    stack(stackindx) = token
                End If
                ' Par counts openers (codes 9 to 15, whose Priority1 is 0) minus close
                ' parentheses. A negative count means a ")" had no opener.
                If Priority1(token) = 0 Then
                    Par += 1
                ElseIf token = 8 Then
                    Par -= 1
                End If
                If Par < 0 Then
                    ThisChar = ThisChar - 1
                    ShowError("Unbalenced parentheses")
                End If
            Else
                rpIndx += 1
                rpStack(rpIndx) = token
            End If
        Loop
        Do While stackindx > 0
            If stack(stackindx) = 8 Then
                If Priority1(stack(stackindx - 1)) <> 0 Then
                    ThisChar = ThisChar - 1
                    ShowError("Unbalanced parentheses")
                Else
                    stackindx -= 2
                    rpIndx += 1
                    rpStack(rpIndx) = stack(stackindx + 1)
                    If rpStack(rpIndx) = 9 Then
                        rpIndx -= 1
                    End If
                End If
            Else
                rpIndx += 1
                rpStack(rpIndx) = stack(stackindx)
                stackindx -= 1
            End If
        Loop
        If Par > 0 Then
            ShowError("Unbalanced parentheses")
        End If
        ' Past 80 tokens or 30 constants the writes to rpStack and Cr/Ci were lost.
        If rpIndx > UBound(rpStack) Or cIndx > UBound(Cr) Then
            ShowError("Expression too long")
        End If
        Return PlotAbort
    End Function


    ''' <summary>
    ''' Atan gives a value between -π/2 and π/2. X &lt; 0 adds π, a negative result gains 2π, and
    ''' whole turns then move it into [PhaseLow, PhaseHigh). X = 0 uses ±π/2 instead of dividing, so
    ''' the origin gives 3π/2 before the shift. Example: Phase(1, -1) goes -π/4, then 7π/4, then
    ''' -π/4 for the range [-π, π).
    ''' </summary>
    Public Function Phase(ByVal X As Double, ByVal y As Double) As Double
        On Error Resume Next
        If X = 0 Then
            If y > 0 Then
                Phase = Pi / 2
            Else
                Phase = -Pi / 2
            End If
        Else
            Phase = Atan(y / X)
        End If
        If X < 0 Then
            Phase += Pi
        End If
        If Phase < 0 Then
            Phase += 2 * Pi
        End If
        Do While Phase < PhaseLow
            Phase += 2 * Pi
        Loop
        Do While Phase >= PhaseHigh
            Phase -= 2 * Pi
        Loop
    End Function

    ''' <summary>
    ''' Halving the log of the squared modulus gives ln|z| without a square root.
    ''' </summary>
    Public Sub Logf(ByVal Zr As Double, ByVal Zi As Double, ByRef Wr As Double, ByRef Wi As Double)
        On Error Resume Next
        Wr = Log(Zr * Zr + Zi * Zi) / 2
        Wi = Phase(Zr, Zi)
    End Sub

    Public Sub Expf(ByVal Zr As Double, ByVal Zi As Double, ByRef Wr As Double, ByRef Wi As Double)
        On Error Resume Next
        Dim Temp As Double = Exp(Zr)
        Wr = Temp * Cos(Zi)
        Wi = Temp * Sin(Zi)
    End Sub

    ''' <summary>
    ''' Runs rpStack for z = Zr + iZi. Each operand pushes onto Apr and Api, unary codes change the
    ''' top entry, and binary codes combine the top two into the lower one, so a well-formed program
    ''' leaves W at index 1.
    ''' </summary>
    Public Sub Evaluate(ByVal Zr As Double, ByVal Zi As Double, ByRef Wr As Double, ByRef Wi As Double) 'it's reverse polish notation; see REVERSPN.BAS for details
        Dim A As Integer, tempr As Double, tempi As Double, t1 As Double, t2 As Double, t3 As Double, _
            t4 As Double, tstack As Integer, Apr(30) As Double, Api(30) As Double
        On Error Resume Next
        Cr(0) = Zr
        Ci(0) = Zi
        tstack = 0
        For A = 1 To rpIndx
            If rpStack(A) <= 0 Then
                tstack += 1
                Apr(tstack) = Cr(-rpStack(A))
                Api(tstack) = Ci(-rpStack(A))
            Else
                Select Case rpStack(A)
                    Case 2
                        Apr(tstack) = -Apr(tstack)
                        Api(tstack) = -Api(tstack)
                    Case 3
                        tstack -= 1
                        Apr(tstack) += Apr(tstack + 1)
                        Api(tstack) += Api(tstack + 1)
                    Case 4
                        tstack -= 1
                        Apr(tstack) -= Apr(tstack + 1)
                        Api(tstack) -= Api(tstack + 1)
                    Case 5
                        tstack -= 1
                        tempr = Apr(tstack) * Apr(tstack + 1) - Api(tstack) * Api(tstack + 1)
                        Api(tstack) = Apr(tstack) * Api(tstack + 1) + Api(tstack) * Apr(tstack + 1)
                        Apr(tstack) = tempr
                    Case 6
                        tstack -= 1
                        t1 = Apr(tstack + 1) ^ 2 + Api(tstack + 1) ^ 2
                        t4 = (Apr(tstack) * Apr(tstack + 1) + Api(tstack) * Api(tstack + 1)) / t1
                        t3 = (Api(tstack) * Apr(tstack + 1) - Apr(tstack) * Api(tstack + 1)) / t1
                        Apr(tstack) = t4
                        Api(tstack) = t3
                    ' z^w is computed as exp(w log z), with the base below the exponent. Because
                    ' log z uses Phase, the result depends on PhaseLow and PhaseHigh.
                    Case 7
                        tstack -= 1
                        Logf(Apr(tstack), Api(tstack), t4, t3)
                        t2 = t4 * Apr(tstack + 1) - t3 * Api(tstack + 1)
                        t1 = t4 * Api(tstack + 1) + t3 * Apr(tstack + 1)
                        Expf(t2, t1, t4, t3)
                        Apr(tstack) = t4
                        Api(tstack) = t3
                    Case 10
                        Expf(Apr(tstack), Api(tstack), t4, t3)
                        Apr(tstack) = t4
                        Api(tstack) = t3
                    Case 11
                        Logf(Apr(tstack), Api(tstack), t4, t3)
                        Apr(tstack) = t4
                        Api(tstack) = t3
                    ' With z = x+iy, exp(iz) is Expf(-y, x) and exp(-iz) is Expf(y, -x). sin z is
                    ' their difference divided by 2i, and the cosine case below uses their sum
                    ' divided by 2.
                    Case 12
                        Expf(-Api(tstack), Apr(tstack), t4, t3)
                        Expf(Api(tstack), -Apr(tstack), t2, t1)
                        Apr(tstack) = (t3 - t1) / 2
                        Api(tstack) = (t2 - t4) / 2
                    Case 13
                        Expf(-Api(tstack), Apr(tstack), t4, t3)
                        Expf(Api(tstack), -Apr(tstack), t2, t1)
                        Apr(tstack) = (t4 + t2) / 2
                        Api(tstack) = (t3 + t1) / 2
                    ' tan z = -i(u-1)/(u+1) with u = exp(2iz) = t4 + i t3. Multiplying by the
                    ' conjugate of u+1 gives real part 2 t3/|u+1|² and imaginary part (1 -
                    ' |u|²)/|u+1|².
                    Case 14
                        Expf(-2 * Api(tstack), 2 * Apr(tstack), t4, t3)
                        t1 = (t4 + 1) ^ 2 + t3 * t3
                        t2 = 2 * t3 / t1
                        t1 = (1 - t4 * t4 - t3 * t3) / t1
                        Apr(tstack) = t2
                        Api(tstack) = t1
                    ' atan z = (-i/2) log((1+iz)/(1-iz)). The quotient is ((1 - x² - y²) +
                    ' 2xi)/((1+y)² + x²), and multiplying its log t2 + i t1 by -i/2 gives t1/2 -
                    ' (t2/2)i.
                    Case 15
                        t2 = Apr(tstack)
                        t1 = Api(tstack)
                        t3 = (1 + t1) ^ 2 + t2 ^ 2
                        t4 = (1 - t2 * t2 - t1 * t1) / t3
                        t3 = (2 * t2) / t3
                        Logf(t4, t3, t2, t1)
                        Apr(tstack) = t1 / 2
                        Api(tstack) = -t2 / 2
                End Select
            End If
        Next
        Wr = Apr(1)
        Wi = Api(1)
    End Sub

End Module
