' Evaluates text expressions over a fixed set of named Single values and returns a Single result.
' Calc splits the uppercased text with a shared regular expression. It replaces each parenthesised
' group or function call with the value of a recursive Calc on it, and substitutes named values
' through ChVal. It then folds leading signs into numbers, reorders the tokens into postfix form
' using Precedence, and evaluates them on a stack. The public fields are state read by the outer
' call and every nested call, so they must be set before Calc runs. Tokenizer is a separate shared
' helper that splits with the same pattern and keeps the non-numeric, non-arithmetic tokens.
#Region "Imports"
Imports System.Text.RegularExpressions
#End Region 'Imports

Public Class CCalculator

#Region "Variables"

    ''' <summary>
    ''' Inputs that ChVal returns when an expression names them. Calc uppercases its source first,
    ''' so names match in any case, for example "pd" or "Pd" both read Pd.
    ''' </summary>
    Public Od As Single
    Public Pd As Single
    Public Ps As Single
    Public Td As Single
    Public Ts As Single
    Public Tdsat As Single
    Public Tssat As Single
    Public SC As Single
    Public Tliquid As Single
    Public Tcondout As Single
    Public Tsh As Single
    Public Hz1 As Single
    Public Hz2 As Single
    Public EviIn As Single
    Public EviOut As Single

#End Region 'Variables

#Region "Methods"

    ''' <summary>
    ''' Each operator sits in a capture group, so Regex.Split keeps it as its own element, while the
    ''' uncaptured \s only separates and is dropped. Two-character operators come before their
    ''' one-character prefixes in the alternation, so "&lt;=" is matched whole and not as "&lt;"
    ''' then "=".
    ''' </summary>
    Private Shared pattern As String = ("(\()|(\))|(-)|(\+)|(<>)|(<=)|(<)|(>=)|(>)|(AND)|(OR)|(\^)|(\*)|(/)|(=)|\s")
    ''' <summary>
    ''' Returns Single.NegativeInfinity for empty input, for any runtime error and for leftover
    ''' operands. Any operand equal to -999.9 makes the result -999.9.
    ''' </summary>
    Public Function Calc(ByVal src As String) As Single

        ' x and y keep the last popped operands for the whole postfix loop and start at 0, and the
        ' -999.9 check near the end reads them after every token.
        Dim x, y As Single

        ' Any runtime error here jumps to Loi, including a failed conversion, a pop from an empty
        ' stack or an index past the end of a list.
        On Error GoTo Loi
        If src = "" Then Return Single.NegativeInfinity

        Dim TokensCV() As Object
        Dim k As Single
        Dim h As Object
        Dim varTokens() As String
        Dim Tokens1 As List(Of String)
        Dim Tokens As List(Of String)
        Dim temp, V1, V2, sSub As String
        Dim Stack As New Stack
        Dim ListTemp As New List(Of String)
        Tokens = New List(Of String)
        src = src.ToUpper
        ' Splitting after ToUpper lets the case-sensitive AND and OR groups match input written in
        ' any case.
        varTokens = Regex.Split(src, pattern)
        Tokens1 = New List(Of String)

        Dim subVal As Single
        Dim sToken As String
        For t As Integer = 0 To UBound(varTokens)
            varTokens(t) = varTokens(t).Trim

            sToken = varTokens(t).Trim

            ' Adjacent separators and whitespace leave empty strings in the split result, and they
            ' are skipped here.
            If sToken = "" Then Continue For
            Tokens1.Add(varTokens(t))
        Next

        ListTemp.Clear()
        Dim idx As Integer
        For idx = 0 To Tokens1.Count - 1
            temp = Tokens1(idx)
            Select Case temp
                Case "("
                    ' sPara increments before reading, so stepping back one makes it start on this
                    ' "(" itself. Through ByRef it leaves idx on the matching ")", which the For
                    ' loop then steps past.
                    idx = idx - 1
                    sSub = sPara(idx, Tokens1).Trim
                    ' sPara joins tokens with spaces, so the last character is the group's own
                    ' ")". Trimming removes only the outer pair, for example "( ( 1 + 2 ) * 3 )"
                    ' becomes " ( 1 + 2 ) * 3 ".
                    sSub = sSub.TrimEnd(")"c).TrimStart("("c)
                    subVal = Me.Calc(sSub)
                    ListTemp.Add(CStr(subVal))
                ' For a named call, sPara starts at the name and collects "( argument )" with its
                ' parentheses. The recursive Calc evaluates that, and the whole call is replaced
                ' by one number.
                Case "TSAT"
                    sSub = sPara(idx, Tokens1)
                    subVal = Calc(sSub)
                    ListTemp.Add(CStr(subVal))
                Case "PSAT"
                    sSub = sPara(idx, Tokens1)
                    subVal = Calc(sSub)
                    ListTemp.Add(CStr(subVal))
                Case "SIN"
                    sSub = sPara(idx, Tokens1)
                    subVal = Calc(sSub)
                    ' Math.Sin takes the argument in radians.
                    subVal = Math.Sin(CDbl(subVal))
                    ListTemp.Add(CStr(subVal))
                Case "COS"
                    sSub = sPara(idx, Tokens1)
                    subVal = Calc(sSub)
                    ListTemp.Add(CStr(subVal))
                Case "TAN"
                    sSub = sPara(idx, Tokens1)
                    subVal = Calc(sSub)
                    ListTemp.Add(CStr(subVal))
                Case "LOG"
                    sSub = sPara(idx, Tokens1)
                    subVal = Calc(sSub)
                    ListTemp.Add(CStr(subVal))
                Case "SQR"
                    sSub = sPara(idx, Tokens1)
                    subVal = Calc(sSub)
                    ListTemp.Add(CStr(subVal))
                Case "EXP"
                    sSub = sPara(idx, Tokens1)
                    subVal = Calc(sSub)
                    ListTemp.Add(CStr(subVal))
                ' AND and OR start with letters, so without this case they would reach the name
                ' lookup below and become ChVal's default 0.
                Case "AND", "OR"
                    ListTemp.Add(temp)
                Case Else
                    Dim i1 As String = Left(temp, 1)
                    ' Tokens starting with A to Z are treated as names and replaced by their
                    ' value, for example "PD" becomes "12.5" when Pd is 12.5. Numbers and operator
                    ' symbols pass through unchanged.
                    If (Not (i1 < "A" Or i1 > "Z")) Then
                        ListTemp.Add(CStr(ChVal(temp)))
                    Else
                        ListTemp.Add(temp)
                    End If
            End Select
        Next

        'Change value "-"
        Stack.Clear()
        Dim str1 As String
        ' Sign pass: a "+" or "-" that follows an operator, a "(" or nothing is a sign, and it
        ' merges into the number after it. For example, [3, *, -, 2] becomes [3, *, -2].
        For v As Integer = 0 To ListTemp.Count - 1
            str1 = ListTemp(v)
            If (str1 = "-" Or str1 = "+") Then
                V2 = ""
                If (Stack.Count > 0) Then
                    V2 = CStr(Stack.Peek)
                End If
                If (IsOperator(V2) Or V2 = "(" Or V2 = "") Then
                    ' A sign as the last token makes v + 1 run past the end, and the error handler
                    ' returns NegativeInfinity.
                    If IsNumeric(ListTemp.Item(v + 1)) Then
                        If (ListTemp(v) = "-") Then
                            temp = CStr(-CDbl(ListTemp.Item(v + 1)))
                        Else
                            temp = ListTemp.Item(v + 1)
                        End If
                        Stack.Push(temp)
                        ' Skips the number that was just merged into the signed value.
                        v = v + 1
                    Else
                        Stack.Push(ListTemp(v))
                    End If
                Else
                    Stack.Push(ListTemp(v))
                End If
            Else
                Stack.Push(ListTemp(v))
            End If
        Next

        ListTemp.Clear()
        ' Stack.ToArray returns items in pop order (top first), so walking it backwards restores
        ' left-to-right order.
        TokensCV = Stack.ToArray
        For z As Integer = Stack.Count - 1 To 0 Step -1
            ListTemp.Add(CStr(TokensCV(z)))
        Next

        '2.
        'Di chuyen xu ly
        Stack.Clear()
        ' Shunting-yard conversion: numbers go straight to Tokens, and operators wait on Stack
        ' until an operator of lower precedence arrives.
        For j As Integer = 0 To ListTemp.Count - 1
            temp = ListTemp(j)
            If (IsNumeric(temp)) Then
                Tokens.Add(CStr(ChVal(temp)))
            Else
                Select Case temp
                    Case "("
                        Stack.Push(temp)
                    Case ")"
                        ' Do...Loop While pops at least once. It moves operators to the output
                        ' until "(" is on top or the stack is empty, and then discards that "(".
                        Do
                            h = Stack.Pop
                            Tokens.Add(CStr(h))
                            If (Stack.Count = 0) Then
                                Exit Do
                            End If
                        Loop While (Stack.Peek <> "(")
                        If (Stack.Count > 0 AndAlso Stack.Peek = "(") Then
                            Stack.Pop()
                        End If
                    Case "+", "-", "*", "/", "^", "AND", "OR", "=", ">=", ">", "<=", "<", "<>"
                        If (Stack.Count > 0) Then
                            ' Using >= pops operators of equal precedence too, so every operator
                            ' groups left to right. For example, 8 - 3 - 2 gives 3, and 2 ^ 3 ^ 2
                            ' gives (2^3)^2 = 64.
                            While (Precedence(Stack.Peek) >= Precedence(temp))
                                h = Stack.Pop
                                Tokens.Add(CStr(h))
                                If (Stack.Count = 0) Then
                                    Exit While
                                End If
                            End While
                        End If
                        Stack.Push(temp)
                    Case Else
                        Tokens.Add(temp)
                End Select
            End If
        Next

        'Dua nhung thang con lai vao array
        While (Stack.Count > 0)
            ' Operators still waiting are appended from the top down, so the highest-precedence
            ' ones come out first.
            h = Stack.Pop
            Tokens.Add(CStr(h))
        End While

        'Evaluate postfix notation
        Stack.Clear()
        ' Postfix evaluation: numbers are pushed, and each operator pops two values and pushes its
        ' result.
        For m As Integer = 0 To Tokens.Count - 1
            h = Tokens.Item(m)
            If (IsNumeric(h)) Then
                Stack.Push(h)
            Else
                Select Case h
                    Case "+"
                        ' The first value popped is the right operand (x) and the second is the
                        ' left (y), which is why "-", "/", "^" and the comparisons compute y op x.
                        ' For example, "7 2 -" gives 7 - 2 = 5.
                        V1 = CStr(Stack.Pop())
                        V2 = CStr(Stack.Pop())
                        x = CSng(V1)
                        y = CSng(V2)
                        Stack.Push(x + y)
                    Case "*"
                        V1 = CStr(Stack.Pop())
                        V2 = CStr(Stack.Pop())
                        x = CSng(V1)
                        y = CSng(V2)
                        Stack.Push(x * y)
                    Case "-"
                        V1 = CStr(Stack.Pop())
                        V2 = CStr(Stack.Pop())
                        x = CSng(V1)
                        y = CSng(V2)
                        Stack.Push(y - x)
                    Case "/"
                        V1 = CStr(Stack.Pop())
                        V2 = CStr(Stack.Pop())
                        x = CSng(V1)
                        y = CSng(V2)
                        ' A zero divisor is routed to the error exit, so the result is
                        ' NegativeInfinity.
                        If (x = 0) Then
                            GoTo Loi
                        Else
                            Stack.Push(y / x)
                        End If
                    Case "^"
                        V1 = CStr(Stack.Pop())
                        V2 = CStr(Stack.Pop())
                        x = CSng(V1)
                        y = CSng(V2)
                        Stack.Push(y ^ x)
                    Case "AND"
                        V1 = CStr(Stack.Pop())
                        V2 = CStr(Stack.Pop())
                        ' A Boolean stored in a Single becomes -1 for True and 0 for False. The
                        ' bitwise And/Or on -1 and 0 then gives the logical result, and CInt(True)
                        ' pushes -1.
                        x = CBool(V1)
                        y = CBool(V2)
                        Dim b As Boolean
                        b = (CLng(y) And CLng(x))
                        Stack.Push(CInt(b))
                    Case "OR"
                        V1 = CStr(Stack.Pop())
                        V2 = CStr(Stack.Pop())
                        x = CBool(V1)
                        y = CBool(V2)
                        Dim b As Boolean
                        b = (CLng(y) Or CLng(x))
                        Stack.Push(CInt(b))
                    Case "="
                        V1 = CStr(Stack.Pop())
                        V2 = CStr(Stack.Pop())
                        x = CSng(V1)
                        y = CSng(V2)
                        Dim b As Boolean
                        ' Comparisons push -1 for true and 0 for false. For example, "PD > 10"
                        ' with Pd = 12 evaluates to -1.
                        b = (y = x)
                        Stack.Push(CInt(b))
                    Case ">="
                        V1 = CStr(Stack.Pop())
                        V2 = CStr(Stack.Pop())
                        x = CSng(V1)
                        y = CSng(V2)
                        Dim b As Boolean
                        b = (y >= x)
                        Stack.Push(CInt(b))
                    Case "<>"
                        V1 = CStr(Stack.Pop())
                        V2 = CStr(Stack.Pop())
                        x = CSng(V1)
                        y = CSng(V2)
                        Dim b As Boolean
                        b = (y <> x)
                        Stack.Push(CInt(b))
                    Case "<="
                        V1 = CStr(Stack.Pop())
                        V2 = CStr(Stack.Pop())
                        x = CSng(V1)
                        y = CSng(V2)
                        Dim b As Boolean
                        b = (y <= x)
                        Stack.Push(CInt(b))
                    Case "<"
                        V1 = CStr(Stack.Pop())
                        V2 = CStr(Stack.Pop())
                        x = CSng(V1)
                        y = CSng(V2)
                        Dim b As Boolean
                        b = (y < x)
                        Stack.Push(CInt(b))
                    Case ">"
                        V1 = CStr(Stack.Pop())
                        V2 = CStr(Stack.Pop())
                        x = CSng(V1)
                        y = CSng(V2)
                        Dim b As Boolean
                        b = (y > x)
                        Stack.Push(CInt(b))
                    Case Else
                End Select
            End If
            ' Checked after every token, so once any operand equals -999.9 that value is returned
            ' at once without finishing the expression.
            If (x = -999.9F Or y = -999.9F) Then
                Return (-999.9)
            End If
        Next
        ' A well-formed expression leaves exactly one value. An empty stack raises an error here,
        ' which leads to NegativeInfinity.
        h = Stack.Pop
        k = CSng(h)
        If (Stack.Count > 0) Then
            Return Single.NegativeInfinity
        End If
        Return (k)

Loi:
        Return Single.NegativeInfinity
    End Function

    ''' <summary>
    ''' Splits with the same pattern but without uppercasing, so only uppercase AND and OR act as
    ''' separators. Comparison is uppercased, though: it drops empties, numbers, SIN, COS, TAN, LOG
    ''' and the listed arithmetic symbols. Everything else is kept in its original case, including
    ''' AND, OR, comparison operators, TSAT, PSAT, SQR and EXP.
    ''' </summary>
    Public Shared Function Tokenizer(ByVal Expression As String) As List(Of String)

        Dim varTokens() As String = Regex.Split(Expression, pattern)
        Dim Tokens As New List(Of String)

        For t As Integer = 0 To UBound(varTokens)

            varTokens(t) = varTokens(t).Trim
            Dim s As String = varTokens(t).ToUpper

            If s = "" OrElse s = "SIN" OrElse s = "COS" OrElse s = "TAN" OrElse s = "LOG" OrElse s = "+" OrElse s = "/" OrElse s = "*" OrElse s = "^" OrElse s = "(" OrElse s = "-" OrElse s = ")" Then Continue For
            If IsNumeric(varTokens(t)) Then Continue For

            Tokens.Add(varTokens(t))

        Next
        Return Tokens

    End Function
    ''' <summary>
    ''' Used by the sign pass to decide whether the previous token leaves room for a sign.
    ''' </summary>
    Private Function IsOperator(ByVal op As Object) As Boolean
        On Error Resume Next
        Select Case op
            Case "+", "-", "*", "/", "^", "AND", "OR", "=", ">", ">=", "<=", "<", "<>"
                Return (True)
            Case Else
                Return (False)
        End Select
    End Function
    ''' <summary>
    ''' "(" ranks lowest so no incoming operator pops it. Any token not listed ranks 6, above every
    ''' operator.
    ''' </summary>
    Private Function Precedence(ByVal op As Object) As Integer
        On Error Resume Next
        Select Case op
            Case "("
                Return (0)
            Case "AND", "OR"
                Return (1)
            Case "=", "<=", "<", ">=", ">", "<>"
                Return (2)
            Case "+", "-"
                Return (3)
            Case "*", "/"
                Return (4)
            Case "^"
                Return (5)
            Case Else
                Return (6)
        End Select
    End Function

    'Hàm xử lý lấy các ký tự giữ từ mở ngoặc đến đóng ngoặc:
    Private Function sPara(ByRef i As Integer, ByRef Tokens As List(Of String)) As String
        On Error Resume Next
        Dim s As String = ""

        Dim count As Long = 0
        ' count tracks the nesting depth: each "(" adds one and each ")" subtracts one. Collection
        ' stops when a ")" brings the depth back to 0, or when the tokens run out. For example,
        ' with [SIN, (, X, ), +, 1] and i = 0, it returns " ( X )" and leaves i at 3.
        Do
            i = i + 1
            If i >= Tokens.Count Then Exit Do
            s = s & " " & Tokens(i)

            If Tokens(i) = "(" Then count = count + 1
            If Tokens(i) = ")" Then
                count = count - 1
                If count = 0 Then Exit Do
            End If
        Loop
        Return s
    End Function
    ''' <summary>
    ''' Numeric text is parsed with CSng. TRUE and ON give -1, and FALSE and OFF give 0. Each listed
    ''' name returns the matching field of this instance.
    ''' </summary>
    Private Function ChVal(ByVal s As String) As Single
        On Error Resume Next
        If (IsNumeric(s)) Then
            Return CSng(s)
        End If
        Select Case s
            ' TIME, and any name not listed, falls through without a Return, so the result is the
            ' Single default 0.
            Case "TIME"

            Case "TRUE", "ON"
                Return (True)

            Case "FALSE", "OFF"
                Return (False)

            Case "OD"
                Return (Od)
            Case "PD"
                Return (Pd)
            Case "TD"
                Return (Td)
            Case "TS"
                Return (Ts)
            Case "PS"
                Return (Ps)
            Case "TDSAT"
                Return (Tdsat)
            Case "TSSAT"
                Return (Tssat)
            Case "SC"
                Return (SC)
            Case "TLIQUID"
                Return (Tliquid)
            Case "TCONDOUT"
                Return (Tcondout)
            Case "TSH"
                Return (Tsh)
            Case "HZ1"
                Return (Hz1)
            Case "HZ2"
                Return (Hz2)
            Case "EVIIN"
                Return (EviIn)
            Case "EVIOUT"
                Return (EviOut)
            Case Else
        End Select
    End Function

#End Region 'Methods

End Class
