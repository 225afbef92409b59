''' <summary>
''' Shared enumerations and one serializable structure that the rest of the simulation uses for
''' refrigerant state and type, calculation mode, flow directions, pipe segments, item kinds, result
''' categories, fault-variable types and sensor error corrections.
''' </summary>
Public Enum RefState As Integer

    Liquid = 1

    Vapor = 2

End Enum

Public Enum ERefType As Integer

    R22 = 0

    ''' <summary>
    ''' Members without an explicit value continue from R22, so R410a is 1 and R410a_Fitting is 2.
    ''' </summary>
    R410a

    R410a_Fitting

End Enum

Public Enum enumCalcMode As Integer

    CondMode = 0

    EvapMode = 1

End Enum

Public Enum AirflowDirection As Integer

    Left_to_Right = 0
    Right_to_Left = 1
    ''' <summary>
    ''' The vertical members reuse the horizontal values (UpToDown equals Left_to_Right at 0,
    ''' DownToUp equals Right_to_Left at 1), so a stored value alone does not tell which axis was
    ''' meant, and comparisons treat each pair as equal.
    ''' </summary>
    UpToDown = 0
    DownToUp = 1

End Enum

Public Enum enumRefflowDirection As Integer
    DownFlow = 0
    UpFlow = 1
End Enum

''' <summary>
''' With no explicit values, the four pipe segments are numbered 0 to 3 in declaration order.
''' </summary>
Public Enum ePipe As Integer

    ''' <summary>
    ''' 配管（圧縮機出口～凝縮器入口）
    ''' </summary>
    CompOut_CondIn

    ''' <summary>
    ''' 配管（凝縮器出口～膨張器入口）
    ''' </summary>
    CondOut_ExpIn

    ''' <summary>
    ''' 配管（膨張器出口～蒸発器入口）
    ''' </summary>
    ExpOut_EvapIn

    ''' <summary>
    ''' 配管（蒸発器出口～圧縮機入口）
    ''' </summary>
    EvapOut_Suction

End Enum

Public Enum enmItemType As Integer
    <System.ComponentModel.Description("Root")>
    TypeRoot = 0
    <System.ComponentModel.Description("Outdoor Unit")>
    TypeODGroup = 1
    <System.ComponentModel.Description("Indoor Unit")>
    TypeIDGroup = 2
    <System.ComponentModel.Description("Connect Pipe")>
    TypePipeGroup = 3
    <System.ComponentModel.Description("Compressor")>
    TypeComp = 4
    <System.ComponentModel.Description("Condenser")>
    TypeCond = 5
    <System.ComponentModel.Description("Evaporator")>
    TypeEvap = 6
    <System.ComponentModel.Description("Pipe Ass'y")>
    TypePipeAssy = 7
    <System.ComponentModel.Description("Accumulator")>
    TypeAccum = 8
    <System.ComponentModel.Description("Plate Heatexchanger")>
    TypePlateHx = 9
    ''' <summary>
    ''' From here on there are no Description attributes, and numbering continues after TypePlateHx:
    ''' TypeLoop is 10 and TypeHXSim is 18.
    ''' </summary>
    TypeLoop
    TypeCond220
    TypeApp
    TypeCap
    Tank
    TypeLine
    TypeLine_SC
    TypeDryer
    TypeHXSim
End Enum

''' <summary>
''' 配管
''' dz：高さ H[m]は、
''' TypePipeAssy&amp;TypePipeGroupの場合、入口出口各々の高さの差（吐出管の場合、入口：0、出口：dz）
''' それ以外の場合は、配管の長さの平均値
''' </summary>
<Serializable()>
Public Structure strtCapi
    Public RefName As Double
    Public pi As Double
    Public xi As Double
    Public Di As Double
    Public mr As Double
    Public L As Double
    Public H As Double
    Public dz As Double
    Public angle As Double
    Public rough As Double
    Public po As Double
    Public xo As Double
    Public dP As Double
End Structure


Public Enum enmResult As Integer
    NotExcuted = 0
    ''' <summary>
    ''' Implicit numbering gives NotCalculated 1 through Indeterminate 5.
    ''' </summary>
    NotCalculated
    Insufficient
    Normal
    Excessive
    Indeterminate
End Enum

''' <summary>
''' 故障判定変数のタイプ
''' </summary>
Public Enum enmVariableType As Integer
    Value = 0
    ''' <summary>
    ''' Implicit numbering runs from OnOff 1 to OptionList 9.
    ''' </summary>
    OnOff
    Digital1
    Digital2
    Digital3
    Digital4
    Digital5
    Digital6
    Digital7
    OptionList
End Enum

''' <summary>
''' 故障判定時のエラー温度補正
''' </summary>
Friend Enum enmSensorError As Integer
    ''' <summary>
    ''' Apart from NotUse at 0, the values are listed in descending order from Oil1 at 15 down to
    ''' Suction2 at 1, and each one is distinct.
    ''' </summary>
    NotUse = 0
    Oil1 = 15
    ct1 = 14
    ct2 = 13
    DoubleTube = 12
    Oilbalance1 = 11
    Oilbalance2 = 10
    Oilbalance3 = 9
    Suction = 8
    Hotgas = 7
    Condout = 6
    ct3 = 5
    Cond2out = 4
    Sump2 = 3
    Sump3 = 2
    Suction2 = 1
End Enum
