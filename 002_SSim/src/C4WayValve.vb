''' <summary>
''' Represents a four-way valve as a CItem that owns two further CItem objects, a CDischarge and a
''' CSuction, which the property grid shows as the high-pressure and low-pressure sides. Setting
''' RegistNumber first resets the RegistNumber of both sub-items to 0 and then stores the value on
''' the valve itself. Inlet, Outlet, FlowRatio and RefCharge pass straight through to CItem. They
''' are overridden only so that Browsable(False) can hide them from the property grid.
''' </summary>
Public Class C4WayValve
    Inherits CItem
    Public Sub New()
    End Sub
    <System.ComponentModel.DisplayName("High Presssure")> _
    Public Property DichargeItem As New CDischarge
    <System.ComponentModel.DisplayName("Low Pressure")> _
    Public Property SuctionItem As New CSuction
    Public Overrides Property RegistNumber As Integer
        Get
            Return MyBase.RegistNumber
        End Get
        Set(ByVal value As Integer)
            DichargeItem.RegistNumber = 0
            SuctionItem.RegistNumber = 0
            MyBase.RegistNumber = value
        End Set
    End Property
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
End Class
