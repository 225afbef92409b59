''' <summary>
''' Models a tree of refrigerant-cycle components that compute or sum refrigerant charge. TypeCond,
''' TypeCond220, TypeEvap and TypeLoop nodes act as groups: reading RefCharge adds up their children
''' recursively, while other nodes return the last value set. RefCalc turns a pressure and
''' temperature into a charge through property lookups on DalriNor.CurRef. GetTreeNode mirrors the
''' tree into WinForms TreeNodes, each tagged with its CXNode, and GetCXNode rebuilds each object's
''' Nodes list from that tagged tree. SaveXml and Load persist the whole tree with XmlSerializer.
''' </summary>
Public Class CXNode
    ''' <summary>
    ''' Child components. Group types sum these in RefCharge, and GetCXNode replaces this list from
    ''' the tree view.
    ''' </summary>
    Public Nodes As New List(Of CXNode)
    Public Type As enmItemType
    Public Name As String = "인식 못함"
    ''' <summary>
    ''' In RefCalc, for TypeLine_SC, this flag chooses gas density over liquid density.
    ''' </summary>
    Public IsGas As Boolean              '밀도 체크용

    Public ProjectCode As Integer
    Public OptionCode As Integer
    Public Property DBCode As String
    Public Property IDCode As String
    Public Property Capa As Double
    Public Property ChassisCode As Integer

    ''' <summary>
    ''' For a compressor, a value above 0.1 makes ToString show the IDCode.
    ''' </summary>
    Public SetRefCharge As Double        '사용자 입력 냉매량

    '--------------응축기 설정------------
    Public Property FanType As Integer         'Fin & Tube

    Public PresIndex As Integer = 0
    Public TempIndex As Integer = 0

    ''' <summary>
    ''' RefCalc stores the incoming pressure plus PresOffset here, so the stored value already
    ''' includes the offset.
    ''' </summary>
    Public Prin As Double                '사용자 입력조건        
    Public PresOffset As Double          '압력 오프셋
    Public Trin As Double                '사용자 입력조건

    Public Tain As Double                '외기 온도
    ''' <summary>
    ''' RefCalc overwrites rho with the reciprocal of the specific volume it looked up, so rho
    ''' reflects the last calculated state.
    ''' </summary>
    Public rho, volume As Double         '해당 부품의 밀도[kg/m3], 체적(m^3)
    Public PipeType As Integer           '배관타입 (응축기,증발기의 경우)        
    Public iRow As Integer               '열수
    Public iCol As Integer               '컬럼
    Public Length As Double              '튜브길이(m)
    ''' <summary>
    ''' Initialize forwards to this object when it is set, and RefCalc returns its RefCharge for
    ''' TypeHXSim nodes.
    ''' </summary>
    Public hxsim As CHxSim = Nothing     '핀튜브 열교환기 객체(있을경우에만 생성 응축기,증발기)
    Public CompType As Integer = 0       '0 전자팽창벨브, 1 모세관
    Public Displacement As Double        '압축기 토출량(cc/min)
    Public OilVolume As Double           '압축기 체적(cc)
    Public solubility As Double          '용해도(kg/kg)
    Public Pipes As New List(Of CXPipe)  '배관 목록
    ''' <summary>
    ''' Both RefCharge accessors copy the current charge into Ch.value, so Ch follows every read and
    ''' write.
    ''' </summary>
    Public Ch As New Channel
    '--------------------------충전량 저장변수
    Private mRefCharge As Double
    Public ReadOnly Property IDValue As Integer
        Get
            ' Parses IDCode as hexadecimal by prefixing "&H" for Val; for example, IDCode "1A"
            ' gives 26.
            Return CInt(Val("&H" + IDCode))
        End Get
    End Property

    Public Property RefCharge() As Double
        Get
            ' A TypeCond node with children holding 0.2 and 0.3 returns 0.5; nested groups are
            ' summed through their own getters.
            Select Case Type
                Case enmItemType.TypeCond, enmItemType.TypeEvap, enmItemType.TypeLoop, enmItemType.TypeCond220
                    mRefCharge = 0
                    For Each Item As CXNode In Nodes
                        mRefCharge += Item.RefCharge
                    Next
            End Select
            Ch.value = mRefCharge
            Return mRefCharge
        End Get
        Set(ByVal value As Double)
            mRefCharge = value
            Ch.value = mRefCharge
        End Set
    End Property
    Public Function RefCalc(ByVal p As Double, ByVal t As Double) As Double
        ' A runtime error in any step is ignored and execution continues with the next statement,
        ' so callers never get an exception from this method.
        On Error Resume Next
        Prin = p + PresOffset
        Trin = t
        ' With p = 0 and no offset, Pabs = 1.0332 × 98066.1358 ≈ 101,322. Tabs shifts Celsius by
        ' 273.15 to kelvin.
        Dim Pabs As Double = (Prin + 1.0332) * 98066.1358019849
        Dim Tabs As Double = Trin + 273.15

        Select Case Type
            Case enmItemType.TypeCond, enmItemType.TypeCond220, enmItemType.TypeLoop

            Case enmItemType.TypeEvap

            Case enmItemType.TypeComp
                '냉매량 계산
                Dim RefOil, RefTotal As Double
                Dim voilf As Single
                Dim vf_o, Vg_o As Double

                DalriNor.CurRef.VF(Tabs, vf_o)
                ' The dissolved share is OilVolume × solubility / vf, divided by 1000 below. voilf
                ' is a Single, so this share is rounded to single precision.
                voilf = OilVolume * solubility / vf_o
                RefOil = voilf / 1000

                DalriNor.CurRef.VG(Tabs, Pabs, Vg_o)
                rho = 1 / Vg_o
                RefTotal = volume * rho / 1000 + RefOil
                Return RefTotal
            ' Computes the same sum of gas and dissolved oil as TypeComp, using this node's own
            ' volume, OilVolume and solubility.
            Case enmItemType.TypeApp
                '냉매량 계산
                Dim RefOil, RefTotal As Double
                Dim voilf As Single
                Dim vf_o As Double
                Dim Vg_o As Double

                DalriNor.CurRef.VF(Tabs, vf_o)
                voilf = OilVolume * solubility / vf_o
                RefOil = voilf / 1000

                DalriNor.CurRef.VG(Tabs, Pabs, Vg_o)
                rho = 1 / Vg_o
                RefTotal = volume * rho / 1000 + RefOil
                Return RefTotal
            Case enmItemType.TypeHXSim
                Return hxsim.RefCharge
            Case enmItemType.TypeCap
                ' Uses a fixed multiple of volume with no property lookup, so the result does not
                ' depend on p or t.
                Return volume * 0.153
            ' Treated as full of liquid: density is 1 / vf at Tabs only, so pressure plays no
            ' part.
            Case enmItemType.Tank, enmItemType.TypeLine
                Dim vf_o As Double
                DalriNor.CurRef.VF(Tabs, vf_o)
                rho = 1 / vf_o
                Return volume * rho / 1000
            Case enmItemType.TypeLine_SC
                Dim Vg_o, vf_o As Double
                If IsGas Then
                    DalriNor.CurRef.VG(Tabs, Pabs, Vg_o)
                    rho = 1 / Vg_o
                    Return volume * rho / 1000
                Else
                    DalriNor.CurRef.VF(Tabs, vf_o)
                    rho = 1 / vf_o
                    Return volume * rho / 1000
                End If
        End Select
    End Function

    Public Sub New()
    End Sub
    Public Sub New(ByVal text As String, ByVal type As enmItemType)
        Name = text
        Me.Type = type
    End Sub
    ''' <summary>
    ''' Only direct children are searched. Returns the first TypeCond child's volume as a Single, or
    ''' 0 if there is none.
    ''' </summary>
    Public Function CondVolume() As Single
        For Each item As CXNode In Nodes
            If item.Type = enmItemType.TypeCond Then Return item.volume
        Next
        Return 0
    End Function
    ''' <summary>
    ''' Works depth-first: this node's hxsim first, then each child's whole subtree.
    ''' </summary>
    Public Sub Initialize()
        If Not hxsim Is Nothing Then hxsim.Initialize()

        For Each item As CXNode In Nodes
            item.Initialize()
        Next

    End Sub

    '해당 Node가 groupping 가능 node인지 확인
    Public Function IsGroup() As Boolean
        ' The same four types are summed in RefCharge and get image 0 in GetTreeNode, so the group
        ' set must stay in step across all three.
        Select Case Type
            Case enmItemType.TypeCond, enmItemType.TypeCond220, enmItemType.TypeEvap, enmItemType.TypeLoop
                Return True
            Case Else
                Return False
        End Select
    End Function
    ''' <summary>
    ''' Treenode로 변환
    ''' </summary>
    Public Function GetTreeNode() As TreeNode
        Dim node As New TreeNode
        ' The Tag lets GetCXNode map an edited tree back to these same objects.
        node.Tag = Me
        With node
            Select Case Type
                Case enmItemType.TypeCond, enmItemType.TypeCond220, enmItemType.TypeEvap, enmItemType.TypeLoop
                    .ImageIndex = 0
                    .SelectedImageIndex = 0
                Case Else
                    .ImageIndex = 1
                    .SelectedImageIndex = 1
            End Select
            .Text = Me.ToString
            Dim item As CXNode
            Dim temp As TreeNode
            For Each item In Nodes
                temp = item.GetTreeNode()
                node.Nodes.Add(temp)
            Next
        End With
        Return node
    End Function
    ''' <summary>
    ''' 트리구조를 단일형으로 변환
    ''' </summary>
    Public Sub GetXNodes(ByVal Xnodes As List(Of CXNode))
        ' Pre-order: a node is appended before its children, and the caller's list is added to,
        ' not cleared.
        Xnodes.Add(Me)
        Dim item As CXNode
        For Each item In Nodes
            item.GetXNodes(Xnodes)
        Next
    End Sub
    Public Shared Function GetCXNode(ByVal node As TreeNode) As CXNode
        Try
            ' A Tag that is not a CXNode raises an exception here or on the next line, and the
            ' catch returns Nothing.
            Dim Xnode As CXNode = node.Tag
            With Xnode
                ' The child list is cleared and refilled in TreeNode order, so moves, additions
                ' and deletions made in the tree carry over to the same CXNode instances.
                .Nodes.Clear()
                Dim Tempnode As TreeNode
                Dim tempXnode As CXNode
                For Each Tempnode In node.Nodes
                    tempXnode = GetCXNode(Tempnode)
                    Xnode.Nodes.Add(tempXnode)
                Next
            End With
            Return Xnode
        Catch ex As Exception
            Return Nothing
        End Try
    End Function
    Public Overrides Function ToString() As String
        ' An empty Name falls back to the type name from Object.ToString.
        If Name = "" Then
            Return MyBase.ToString
        End If

        Select Case Type
            Case enmItemType.TypeComp
                ' Example: Name "Comp" with IDCode "1A" and SetRefCharge 0.5 shows as "[ID] Comp
                ' (1A)".
                If SetRefCharge > 0.1 Then
                    Return String.Format("[ID] {0} ({1})", Name, IDCode)
                Else
                    Return String.Format("{0}", Name)
                End If
            Case enmItemType.TypeDryer
                Return String.Format("[OD] {0}", Name)
            Case Else
                Return String.Format("{0}", Name)
        End Select
    End Function
    Public Sub SaveXml(ByVal filename As String)
        Try
            ' All public fields and properties, including the child tree, are written. A
            ' failure is shown to the user, as CXrDB.SaveXml does.
            Dim xmlser As New Xml.Serialization.XmlSerializer(GetType(CXNode))
            ' StreamWriter creates or overwrites the file, and Using closes it even if Serialize
            ' throws.
            Using writer As New System.IO.StreamWriter(filename)
                xmlser.Serialize(writer, Me)
                writer.Close()
            End Using
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation, "파일 저장 오류")
        End Try
    End Sub
    Public Shared Function Load(ByVal filename As String) As CXNode
        ' On a missing file or bad XML the error is swallowed and this blank node is returned, not
        ' Nothing.
        Dim XNode As New CXNode
        Try
            Dim xmlser As New Xml.Serialization.XmlSerializer(GetType(CXNode))
            Using reader As New System.IO.StreamReader(filename)
                XNode = CType(xmlser.Deserialize(reader), CXNode)
                ' Runs after deserialising so that hxsim and every child are prepared before use.
                XNode.Initialize()
                reader.Close()
                reader.Dispose()
            End Using
        Catch ex As Exception
        End Try
        Return XNode
    End Function
    ''' <summary>
    ''' NodeSearch
    ''' </summary>
    Default Public ReadOnly Property GetPipe(ByVal ID As String) As CXNode
        Get
            For Each node As CXNode In Nodes
                ' Matches direct children by substring only; for example, ID "Cond" returns a
                ' child named "Cond 2".
                If InStr(node.Name, ID) > 0 Then
                    Return node
                End If
            Next
            Return Nothing
        End Get
    End Property
End Class
