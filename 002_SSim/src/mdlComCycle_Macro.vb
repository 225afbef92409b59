' Holds the simulation's error and progress log and the refrigerant state point used by the cycle
' calculation. CSimErr keeps the current condenser, evaporator, discharge-pressure and cycle
' iteration counters plus row and column positions, and stamps every logged message with a CMsg
' snapshot of them. AddErr also throws, so recording an error aborts the running computation.
' State stores pressure, temperature, enthalpy and quality, derives the missing values through the
' shared CurRef property routines, and sends NaN results to the shared SimErr log, which stops at
' the first one.
#Region "Errors"
''' <summary>
''' A snapshot of the CSimErr counters and positions at the moment a message was logged, so each
''' message can be traced to the loop iteration that produced it.
''' </summary>
Public Class CMsg
    Public Message As String
    Public Iter_Cond As Integer
    Public Iter_Evap As Integer
    Public Iter_Pdis As Integer
    Public Iter_Cycle As Integer
    Public cr, ct, er, et As Integer
    Public Overrides Function ToString() As String
        Return Message
    End Function
End Class
Public Class CSimErr
    Public ErrList As New List(Of CMsg)
    Public MsgList As New List(Of CMsg)
    Public Message As String
    Public Iter_Cond As Integer
    Public Iter_Evap As Integer
    Public Iter_Pdis As Integer
    Public Iter_Cycle As Integer
    Public cr, ct, er, et As Integer
    Public pWorker As System.ComponentModel.BackgroundWorker
    ''' <summary>
    ''' The error is recorded in both ErrList and MsgList (through AddMessage), then thrown. Callers
    ''' never continue past this call, and sender is not used.
    ''' </summary>
    Public Sub AddErr(ByVal msg As String, ByVal sender As Object)
        Dim m As New CMsg
        With m
            .Message = msg
            .Iter_Cond = Iter_Cond
            .Iter_Evap = Iter_Evap
            .Iter_Pdis = Iter_Pdis
            .Iter_Cycle = Iter_Cycle
            .cr = cr
            .ct = ct
            .er = er
            .et = et
        End With
        ErrList.Add(m)
        AddMessage(msg)
        Throw New Exception(msg)
    End Sub

    ''' <summary>
    ''' Does not raise an error; adds the message to the message list
    ''' </summary>
    Public Sub AddMessage(ByVal msg As String)
        Dim m As New CMsg
        With m
            .Message = msg
            .Iter_Cond = Iter_Cond
            .Iter_Evap = Iter_Evap
            .Iter_Pdis = Iter_Pdis
            .Iter_Cycle = Iter_Cycle
            .cr = cr
            .ct = ct
            .er = er
            .et = et
        End With
        MsgList.Add(m)
        ' When a background worker is attached, each message is pushed to the UI thread as the
        ' user state of a progress report with a fixed percentage of 1.
        If pWorker IsNot Nothing Then pWorker.ReportProgress(1, m)
    End Sub
    Public Sub ClearAll()
        Iter_Cond = 0
        Iter_Evap = 0
        Iter_Cycle = 0
        Iter_Pdis = 0
        cr = 0
        ct = 0
        er = 0
        et = 0
        ErrList.Clear()
        MsgList.Clear()
    End Sub
    ''' <summary>
    ''' Resets only the evaporator counter and position, so the condenser and cycle counts survive
    ''' an inner-loop restart.
    ''' </summary>
    Public Sub ClearEvap()
        Iter_Evap = 0
        er = 0
        et = 0
    End Sub
    Public Sub ClearCond()
        Iter_Cond = 0
        cr = 0
        ct = 0
    End Sub

    ''' <summary>
    ''' Each Add* counter increments and then returns the new value, so the first call after a reset
    ''' yields 1.
    ''' </summary>
    Public Function AddPdis() As Integer
        Iter_Pdis += 1
        Return Iter_Pdis
    End Function
    Public Function AddCond() As Integer
        Iter_Cond += 1
        Return Iter_Cond
    End Function

    Public Function AddEvap() As Integer
        Iter_Evap += 1
        Return Iter_Evap
    End Function
    Public Sub AddEvapIter(ByVal row As Integer, ByVal col As Integer)
        er = row
        et = col
    End Sub
    Public Sub AddCondIter(ByVal row As Integer, ByVal col As Integer)
        cr = row
        ct = col
    End Sub
    Public Function AddCycle() As Integer
        Iter_Cycle += 1
        Return Iter_Cycle
    End Function
    Public ReadOnly Property ErrCount As Long
        Get
            Return ErrList.Count
        End Get
    End Property
End Class

#End Region
#Region "State"
''' <summary>
''' The serialization and ExpandableObjectConverter attributes let a State be shown as an
''' expandable, read-only node in a property grid.
''' </summary>
<Serializable(), System.ComponentModel.TypeConverter(GetType(System.ComponentModel.ExpandableObjectConverter))> _
<System.ComponentModel.ReadOnly(True)> _
Public Structure State
    '2007.06.20, MODI
    Public Name As String
    Public T As Double
    Public P As Double
    Public H As Double
    Public X As Double
    Public SetP As Double
    Public SetSuperHeat As Double

    Public Sub New(ByVal iname As String)
        Name = iname
    End Sub

    Public Sub New(ByVal _p As Double, ByVal _h As Double)
        SetValue(_p, _h)
    End Sub
    Public Sub SetValue(ByVal _p As Double, ByVal _h As Double)
        P = _p
        H = _h
        ' T and X are handed to CurRef.PHTX to be derived from P and H. Any NaN then makes
        ' SimErr.AddErr throw, so only the first bad value is reported.
        CurRef.PHTX(P, H, T, X)
        If Double.IsNaN(P) Then SimErr.AddErr("CCycle Sub New CurRef.PHTX: P", Nothing)
        If Double.IsNaN(H) Then SimErr.AddErr("CCycle Sub New CurRef.PHTX: H", Nothing)
        If Double.IsNaN(T) Then SimErr.AddErr("CCycle Sub New CurRef.PHTX: T", Nothing)
        If Double.IsNaN(X) Then SimErr.AddErr("CCycle Sub New CurRef.PHTX: X", Nothing)

    End Sub
    Public Sub New(ByVal _p As Double, ByVal _t As Double, ByVal _x As Double)
        SetValue(_p, _t, _x)
    End Sub
    Public Sub SetValue(ByVal _p As Double, ByVal _t As Double, ByVal _x As Double)
        P = _p
        T = _t
        X = _x
        Dim HG, hfg, TS As Double
        ' TS is the saturation temperature at P. Quality values within 1e-6 of 0 or 1 are treated
        ' as exactly 0 or 1.
        CurRef.STT(P, TS, X)
        ' For liquid, H is always the saturated-liquid enthalpy at P, and a T above saturation is
        ' clamped down to TS.
        If X <= 0.000001 And T > TS Then
            X = 0
            T = TS
            H = CurRef.PHF(P)
        ElseIf X <= 0.000001 And T <= TS Then
            X = 0
            H = CurRef.PHF(P)
        ElseIf X > 0.000001 And X < 0.999999 Then
            T = TS
            CurRef.HG(T, P, HG)
            CurRef.StHfG(T, HFG)
            H = HG + (X - 1) * HFG
        ElseIf X >= 0.999999 And T < TS Then
            X = 1.0
            T = TS
            CurRef.HG(T, P, H)
        ElseIf X >= 0.999999 And T >= TS Then
            ' add case for superheat error, H will recalculate
            X = 1.0
            CurRef.HG(T, P, H)
        End If
        If Double.IsNaN(P) Then SimErr.AddErr("CCycle Sub New: P", Nothing)
        If Double.IsNaN(H) Then SimErr.AddErr("CCycle Sub New: H", Nothing)
        If Double.IsNaN(T) Then SimErr.AddErr("CCycle Sub New: T", Nothing)
        If Double.IsNaN(X) Then SimErr.AddErr("CCycle Sub New: X", Nothing)
    End Sub

    ''' <summary>
    ''' Copies only T, H, X and P. Name and the setpoints keep their current values.
    ''' </summary>
    Public Sub SetValue(ByVal s As State)
        T = s.T
        H = s.H
        X = s.X
        P = s.P
    End Sub
    '''<summary>
    '''  <Input>P, H</Input>
    '''  <output>
    '''    Return: New State
    '''  </output>
    '''  <remarks>
    '''          H
    '''           ->    Return
    '''  P               
    '''</remarks>
    '''</summary>
    '2007.06.20, MODI
    Public Function Out(ByVal dp As Double, ByVal dh As Double) As State
        ' Builds the next state downstream by subtracting the pressure drop and adding the
        ' enthalpy gain, so the new T and X are recomputed from P and H.
        Return New State(P - dp, H + dh)
    End Function

    ''' <summary>
    ''' Offset for condenser exit enthalpy
    ''' </summary>
    ''' <param name="subcool">Subcool Degree(+Value) or  Condensing Value(-Value) </param>
    Public Function OffsetSubcool(ByVal subcool As Double) As Double
        Dim ts, h2, h1, tf, HFG As Double
        CurRef.STT(P, TS, 0.0)
        ' Both branches return the enthalpy change to add to H to reach the target. It is negative
        ' when the target lies below the current enthalpy.
        If (subcool >= 0) Then
            tf = TS - subcool
            H2 = CurRef.THF(tf)
            Return H2 - H
        Else
            ' NOTE: xx 는 -값임 subcool value는 음의 값.
            CurRef.HG(TS, P, H1)
            CurRef.StHfG(TS, HFG)
            ' A negative subcool is read as minus the outlet quality. For example, -0.2 gives H2 =
            ' HG - 0.8*HFG, the enthalpy at quality 0.2.
            H2 = H1 - (1 + subcool) * HFG
            Return H2 - H
        End If
    End Function
    ''' <summary>
    ''' Returns the enthalpy change to reach quality xx at the current pressure, and also stores
    ''' that target enthalpy in H, unlike the other Offset functions.
    ''' </summary>
    Public Function OffsetXX(ByVal xx As Double) As Double
        Dim ts, h2, h1, HFG As Double
        CurRef.STT(P, TS, 0.0)
        CurRef.HG(TS, P, H1)
        CurRef.StHfG(TS, HFG)
        H2 = H1 - HFG * (1 - xx)
        OffsetXX = H2 - H
        H = h2
    End Function
    Public Function OffsetSuperheat(ByVal superheat As Double) As Double
        Dim hfg, tg, h2 As Double
        CurRef.STT(P, TG, 1)
        ' The target is a temperature, saturated vapor temperature plus superheat. The vapor
        ' enthalpy there is returned as current H minus target, the opposite sign of
        ' OffsetSubcool.
        h2 = TG + superheat
        CurRef.HG(h2, P, HFG)
        Return H - HFG
    End Function
    Public Function T_C() As Double
        Return T - 273.15
    End Function
    Public Function P_kg() As Double
        ' Scales P by the pascal-to-kgf/cm² factor and subtracts one standard atmosphere (1.0332
        ' kgf/cm²), giving a gauge reading.
        Return P * 1.0197E-05 - 1.0332
    End Function
    Public Overrides Function ToString() As String
        Return Name
    End Function

    '2007.06.20, 
    <System.ComponentModel.DisplayName("T")> _
    <System.ComponentModel.Description("온도 입니다." & vbLf & "계산된 온도입니다.")> _
    <System.ComponentModel.NotifyParentProperty(True)> _
    <System.ComponentModel.Category("Cycle State")> _
    <System.ComponentModel.ReadOnly(True)> _
    Public Property TT() As Double
        Get
            Return T
        End Get
        Set(ByVal value As Double)

        End Set
    End Property
    <System.ComponentModel.ReadOnly(True)> _
    <System.ComponentModel.DisplayName("P")> _
    <System.ComponentModel.NotifyParentProperty(True)> _
    <System.ComponentModel.Description("압력 입니다." & vbLf & "계산된 온도입니다.")> _
    Public Property PP() As Double
        Get
            Return P
        End Get
        Set(ByVal value As Double)

        End Set
    End Property

    <System.ComponentModel.Category("Condition")> _
   <System.ComponentModel.DisplayName("X")> _
   <System.ComponentModel.NotifyParentProperty(True)> _
   <System.ComponentModel.Description("압력 입니다." & vbLf & "계산된 온도입니다.")> _
    Public ReadOnly Property XX() As Double
        Get
            Return X
        End Get

    End Property

    <System.ComponentModel.DisplayName("Superheat")> _
   <System.ComponentModel.NotifyParentProperty(True)> _
   <System.ComponentModel.Description("과열도." & vbLf & "계산된 온도입니다.")> _
    Public ReadOnly Property SuperHeat() As Double
        Get
            Dim ts, tsup As Double
            CurRef.STT(P, TS, 1.0)
            ' Measured against the saturated vapor temperature, so the result is negative when T
            ' is below saturation.
            tsup = T - TS

            Return tsup
        End Get
    End Property

    <System.ComponentModel.NotifyParentProperty(True)> _
    <System.ComponentModel.Description("과냉각도." & vbLf & "계산된 온도입니다.")> _
    <System.ComponentModel.DisplayName("Subcool")> _
    Public ReadOnly Property SubCool() As Double
        Get
            Dim ts, tsub As Double
            CurRef.STT(P, TS, 0.0)
            ' When T is not below saturation, the negative quality is returned instead. For
            ' example, a two-phase point with X = 0.3 yields -0.3, matching the negative-subcool
            ' convention of OffsetSubcool.
            tsub = Math.Max(TS - T, 0)
            If tsub <= 0 Then
                Return -X
            Else
                Return tsub
            End If
        End Get
    End Property
End Structure
#End Region
