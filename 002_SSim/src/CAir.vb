''' <summary>
''' Stores one air condition (dry bulb, wet bulb, relative humidity, pressure and flowrate) as
''' public fields. Each field is mirrored by a property shown in the property grid under "Air
''' Condition". The inherited Inlet, Outlet, FlowRatio and RefCharge properties are overridden only
''' to hide them from that grid. The two-argument constructor fills DB and WB and derives RH through
''' CAirProp.humid.
''' </summary>
<Serializable()> _
Public Class CAir
    Inherits CItem
    ''' <summary>
    ''' The p-properties exist only for the property grid. Their setters discard the value, so
    ''' grid edits have no effect; change the public fields instead.
    ''' </summary>
    <System.ComponentModel.DisplayName("Dry Bulb T."), _
    System.ComponentModel.Category("Air Condition"), _
    System.ComponentModel.Description("건구온도 입니다.")> _
    Public Property pDB() As Double
        Get
            ' The getter reads the field each time, so the grid shows whatever value code last
            ' assigned to DB.
            Return DB
        End Get
        Set(ByVal value As Double)

        End Set
    End Property
    Public DB As Double
    <System.ComponentModel.DisplayName("Wet Bulb T."), _
    System.ComponentModel.Category("Air Condition"), _
    System.ComponentModel.Description("습구온도 입니다.")> _
    Public Property pWB() As Double
        Get
            Return WB
        End Get
        Set(ByVal value As Double)

        End Set
    End Property
    Public WB As Double
    <System.ComponentModel.DisplayName("Relative humidity"), _
    System.ComponentModel.Category("Air Condition"), _
    System.ComponentModel.Description("상대습도 입니다.")> _
    Public Property pRH() As Double
        Get
            Return RH
        End Get
        Set(ByVal value As Double)

        End Set
    End Property
    ''' <summary>
    ''' RH is computed only in the two-argument constructor, so later changes to DB or WB leave RH
    ''' at its old value unless code reassigns it.
    ''' </summary>
    Public RH As Double
    ''' <summary>
    ''' Hidden from the grid. The constructors never set Pres, so it stays 0 unless assigned.
    ''' </summary>
    <System.ComponentModel.DisplayName("Barometric pressure"), _
    System.ComponentModel.Category("Air Condition"), _
    System.ComponentModel.Description("온도 입니다." + vbLf + "계산된 온도입니다."), _
    System.ComponentModel.Browsable(False)> _
    Public Property pPres() As Double
        Get
            Return Pres
        End Get
        Set(ByVal value As Double)

        End Set
    End Property
    Public Pres As Double
    <System.ComponentModel.DisplayName("Air flowrate"), _
    System.ComponentModel.Category("Air Condition"), _
    System.ComponentModel.Description("풍량 입니다.")> _
    Public Property pFlowrate() As Double
        Get
            Return Flowrate
        End Get
        Set(ByVal value As Double)

        End Set
    End Property
    Public Flowrate As Double

    ''' <summary>
    ''' Browsable(False) removes this inherited state from the grid, and both accessors defer to the
    ''' base, so behaviour is the same as in CItem.
    ''' </summary>
    <System.ComponentModel.Browsable(False)> _
    Public Overrides Property Inlet As State
        Get
            Return MyBase.Inlet
        End Get
        Set(ByVal value As State)
            MyBase.Inlet = value
        End Set
    End Property
    <System.ComponentModel.Browsable(False)> _
    Public Overrides Property Outlet As State
        Get
            Return MyBase.Outlet
        End Get
        Set(ByVal value As State)
            MyBase.Outlet = value
        End Set
    End Property
    <System.ComponentModel.Browsable(False)> _
    Public Overrides Property FlowRatio As Double
        Get
            Return MyBase.FlowRatio
        End Get
        Set(ByVal value As Double)
            MyBase.FlowRatio = value
        End Set
    End Property
    <System.ComponentModel.Browsable(False)> _
    Public Overrides Property RefCharge As Double
        Get
            Return MyBase.RefCharge
        End Get
        Set(ByVal value As Double)
            MyBase.RefCharge = value
        End Set
    End Property

    ''' <summary>
    ''' Leaves every air field at 0, and no RH derivation takes place.
    ''' </summary>
    Public Sub New()
    End Sub
    ''' <summary>
    ''' RH is derived from the dry and wet bulb temperatures at a fixed 101325 Pa, regardless of
    ''' Pres. Flowrate stays 0.
    ''' </summary>
    Public Sub New(ByVal db As Double, ByVal wb As Double)
        ' Me. is required because Visual Basic names are case-insensitive, so the parameters db
        ' and wb shadow the fields DB and WB.
        Me.DB = db
        Me.WB = wb
        Dim rhValue As Double
        ' RH is read back from rhValue after the call, so this relies on humid writing its result
        ' into that argument.
        Call CAirProp.humid(Me.DB, Me.WB, 101325, Nothing, rhValue)
        Me.RH = rhValue
    End Sub
End Class
