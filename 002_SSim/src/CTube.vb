' Models one finned tube of an air-to-fluid heat exchanger, split into DivCount segments along its
' length, for evaporating or condensing refrigerant and for single-phase water. SetGeometry reads
' the parent CHx settings once. It fixes the fin and tube areas, the fin efficiency factor, the
' contact resistance and the air flow of each segment. Initialize then seeds every segment slot
' from the public p* fields. Each public Calc method walks the segments in refrigerant flow order,
' takes its inlet air from the Front tube's outlet arrays, and copies one segment's state into the
' private scratch fields. It then runs the matching private segment routine and copies the results
' back. After the last segment, the tube outlet and the summed or averaged air results are
' published in the p* fields, and the returned count of segments still moving beyond their
' tolerance is what a caller tests for convergence.
Option Strict Off
Option Explicit On

<Serializable()> _
Public Class CTube

    Public Converge As Boolean             'Tube level convergence flag
    ''' <summary>
    ''' Set by iEvapCalc and iEvapWCalc to |qnew - q| of the segment just solved, so after a Calc
    ''' call it holds the value from the last segment that set it; the condenser routines never
    ''' write it.
    ''' </summary>
    Public ErrValue As Double              'Tube level iteration error
    ''' <summary>
    ''' Together with FlowRatio and aci it sets mr and the mass flux gr at the start of every Calc
    ''' method.
    ''' </summary>
    Public tmr As Double                   'Mass flow rate of refrigerant
    ''' <summary>
    ''' Shared by all CTube instances: each SetGeometry call overwrites tadbin0 and tawbin0 with its
    ''' exchanger's inlet air, and derives humin0, humx and dma from them in the same call.
    ''' </summary>
    Public Shared tadbin0 As Double             'Inlet dry bulb temperature
    Public Shared tawbin0 As Double             'Inlet wet bulb temperature
    ''' <summary>
    ''' Every Calc method uses tmr*FlowRatio as the refrigerant flow mr and tmr*FlowRatio/aci as the
    ''' mass flux gr.
    ''' </summary>
    Public FlowRatio As Double             'Mass flow ratio (tmr/tmr)
    ''' <summary>
    ''' Copied from the parent exchanger. The per-segment arrays have ten slots (indices 0 to 9), so
    ''' DivCount must not exceed 10.
    ''' </summary>
    Public DivCount As Integer             'Number of step-divisions of the tube
    ''' <summary>
    ''' Compared with AirflowDirection.DownToUp: when equal, segments are visited from index
    ''' DivCount-1 down to 0, otherwise from 0 up to DivCount-1.
    ''' </summary>
    Public RefFlowDirection As Integer     'Refrigerant flow direction (  U   return bend)

    ''' <summary>
    ''' The p* fields are the tube-level interface. Before a Calc call they hold the refrigerant
    ''' inlet state (ptrin, pprin, pxin, penrin) and the seeds that Initialize copies into every
    ''' segment. After it they hold the outlet state and the air results over all segments.
    ''' </summary>
    Public ptain, ptaout As Double          'Air DB temperature [K]
    Public phumin, phumout As Double        'Air humidity [kgvapor/kgDryAir]
    Public ptsav As Double                  'Surface temperature [K]
    Public ptrin, ptrout As Double          'Refrigerant temperature [K]
    Public pprin, pprout As Double          'Refrigerant pressure [Pa]
    Public pxin, pxout As Double            'Refrigerant quality
    Public penrin, penrout As Double        'Refrigerant enthalpy [kJ/kg]
    ''' <summary>
    ''' After a Calc call, pqlat and pq are sums over all segments, not averages.
    ''' </summary>
    Public pqlat As Double                  'Latent heat [kW]
    Public pq As Double                     'Heat transfer rate [kW]


    'Tube level calculation variables
    Private parentHx As CHx

    ''' <summary>
    ''' Scratch state for the one segment being solved. Each Calc method loads these from the d*
    ''' arrays before calling a segment routine and stores them back after it, so their values only
    ''' belong to that cycle.
    ''' </summary>
    Private tain, taout As Double          'Air DB temperature [K]
    Private trin, trout As Double          'Refrigerant temperature [K]
    Private prin, prout As Double          'Refrigerant pressure [Pa]
    Private xin, xout As Double
    Private humin, humout As Double         'Air humidity [kgvapor/kgDryAir]
    Private enrin, enrout As Double         'Refrigerant enthalpy [kJ/kg]
    Private tsav As Double                  'Surface temperature [K]
    Private qlat As Double                     'Latent heat [kW]
    Private q As Double                     'Heat transfer rate [kW]

    ''' <summary>
    ''' Loaded from dma for the current segment; the segment routines multiply it by the air
    ''' specific heat to get the air capacity rate, and use it in the air Reynolds number.
    ''' </summary>
    Private ma As Double                     'Mass flow rate of air
    'Front and Rear tube connection variables 
    Dim dtain(9), dtaout(9), dhumin(9), dhumout(9), dtsav(9), dma(9) As Double
    ''' <summary>
    ''' Per-segment arrays of ten slots each. The air inlet arrays are filled from the Front tube.
    ''' Each refrigerant inlet entry comes from the outlet entry of the segment visited just before.
    ''' </summary>
    Dim dtrin(9), dtrout(9), dprin(9), dprout(9) As Double
    Dim dxin(9), dxout(9), denrin(9), denrout(9) As Double
    Dim dqlat(9), dq(9) As Double

    ''' <summary>
    ''' Read and written through the Y property.
    ''' </summary>
    Private itube As Integer          'X index of the tube
    Private jrow As Integer                    'Z index of the tube like j
    ''' <summary>
    ''' Read and written through the X property; setting X also derives jrow, which iCondCalc and
    ''' iCondWCalc pass to ja_cond.
    ''' </summary>
    Private irow As Integer
    Private direction As AirflowDirection   'airflow direction
    ''' <summary>
    ''' Row count from the parent exchanger: capped at 3 for ja_evap, and used to flip jrow when air
    ''' flows DownToUp.
    ''' </summary>
    Private nr As Integer

    ''' <summary>
    ''' Computed in SetGeometry from the shared inlet temperatures. The condenser routines use it
    ''' and humx for air properties instead of the segment humidity.
    ''' </summary>
    Dim humin0 As Double                    'Inlet humidity [kgvap/kgdryair]
    Dim humx As Double                      'Dryair ratio=1.d0/(1.d0+humin0)

    ''' <summary>
    ''' Fin geometry code from the exchanger's first ifin entry. CalcGeometry turns it into
    ''' dimensions, and codes 1 to 3 select different multipliers and water-side correlations from
    ''' the other codes.
    ''' </summary>
    Private ifin As Integer
    ''' <summary>
    ''' Set by CalcGeometry and passed to the two-phase heat transfer correlations.
    ''' </summary>
    Private ipipe As Integer
    Private iwet As Integer
    Private fp As Double                     'Fin pitch [m]
    Private w As Double                      'Length of the tube segment [m]
    ''' <summary>
    ''' st, sl and dof come from CalcGeometry; h and rl are copies of st and sl used in the fin area
    ''' formulas.
    ''' </summary>
    Private st, sl, dof, h, rl As Double   'Dimension of fin tube
    Private Ar As Double                   'Internal tube area [m2] (pi*di*w)
    Private Afin As Double                 'Total fin area of a tube
    Private At As Double                   'Total area (external tube area + fin area) [m2]
    Private Amin As Double                 'Minimum airflow free area [m2]
    Private dh As Double                   'Hydraulic diameter [m]
    ''' <summary>
    ''' Multiplies dof/2 to give the fin length used in the tanh fin efficiency of every segment
    ''' routine.
    ''' </summary>
    Private phi As Double                  'Fin efficiency factor
    ''' <summary>
    ''' SetGeometry stores 1/(pi*(dof-0.00022)*w*hcon) here. The segment routines add it directly to
    ''' 1/(hr*Ar) as a series resistance.
    ''' </summary>
    Private rcon As Double                 'Area specific contact resistance [m2 K/W]
    Private aci As Double                  'Cross sectional area of a tube [m2]
    Private di As Double                      'Tube inner diameter
    ''' <summary>
    ''' These four start as the parent exchanger's factors; SetGeometry then scales fhr and fpdr
    ''' further by calculation mode and fin code.
    ''' </summary>
    Private fhr As Double                   'Overall heat transfer rate multiplier
    Private fpdr As Double                  'Overall refrigerant pressure drop multiplier
    Private fha As Double                   'Overall air heat transfer rate multiplier
    Private fpda As Double                  'Overall air pressure drop multiplier

    'Constant factor
    Private Const tf As Double = 0.00011        'Fin thickness[m]
    ''' <summary>
    ''' tf and kf enter the fin parameter mfin. tf also reduces the bare tube and free-flow areas by
    ''' the fraction of length covered by fin plates.
    ''' </summary>
    Private Const kf As Double = 221.9          'Fin conductivity[W/mK]

    'User Function variables
    Private cot() As Double = {0.0#, 273.15, 278.15, 283.15, 288.15, 293.15, 298.15, 0.0#, 0.0#, 0.0#, 0.0#}
    ''' <summary>
    ''' The wet-case lookup reads entries 1 to 6 of these tables: cot as interval bounds in kelvin,
    ''' co1 and co2 as the e and f pair for each interval. Entries 0 and 7 to 10 are not read.
    ''' </summary>
    Private co1() As Double = {0.0#, 1819.0#, 2117.3, 2506.4, 3008.8, 3652.0#, 4469.3, 0.0#, 0.0#, 0.0#, 0.0#}
    Private co2() As Double = {0.0#, -487558.0#, -570524.0#, -680713.0#, -825537.0#, -1014150.0#, -1257880.0#, 0.0#, 0.0#, 0.0#, 0.0#}
    ''' <summary>
    ''' Refrigerant mass flux tmr*FlowRatio/aci, set at the start of each Calc method and passed to
    ''' every refrigerant and water correlation.
    ''' </summary>
    Private gr As Double
    ''' <summary>
    ''' alpha is overwritten by the evaporator branches and the phase-change condenser branches, so
    ''' after a Calc call it holds the last value set. mr is set at the start of each Calc method.
    ''' </summary>
    Public alpha, mr As Double         'Length fraction of the first phase region ; Refrigerant mass flow rate

    ''' <summary>
    ''' Must be assigned before any Calc method runs: each one reads its outlet air temperature and
    ''' humidity arrays as this tube's inlet air.
    ''' </summary>
    Friend Front As CTube = Nothing             'Front Tube: Touch Air Inlet

    ''' <summary>
    ''' Leaves every geometry field at zero; SetGeometry has to run before Initialize or a Calc
    ''' method can give meaningful results.
    ''' </summary>
    Public Sub New()

    End Sub

    ''' <summary>
    ''' Runs SetGeometry at once, so the tube is ready for Initialize as soon as it is constructed.
    ''' </summary>
    Public Sub New(ByVal Hx As CHx, ByVal ni As Integer, ByVal nj As Integer)
        'X and Y Parameter must be specified
        parentHx = Hx
        SetGeometry(Hx, ni, nj)
    End Sub

    ''' <summary>
    ''' Shows irow, set through X, and itube, set through Y.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return String.Format(" {0} Row, {1} Step ", irow, itube)
    End Function

    ''' <summary>
    ''' Copies the exchanger settings, splits the exchanger air flow among this tube's segments by
    ''' the face velocity profile, and adjusts the multipliers. It then derives areas, resistances
    ''' and the fin efficiency factor. direction is assigned before X, so jrow uses the new
    ''' direction.
    ''' </summary>
    Public Sub SetGeometry(ByVal Hx As CHx, ByVal ni As Integer, ByVal nj As Integer)
        'Computes the tube level data
        Dim default1, amu As Double
        Dim xval, s1, s2, c, etar, roair As Double
        Dim ndiv1() As Double

        ' Must come first: the size of ndiv1 and the segment length w both depend on it.
        DivCount = Hx.DivCount
        ReDim ndiv1(DivCount - 1)

        direction = Hx.direction
        ' Setting X also derives jrow from direction and nr as they stand at this moment.
        Me.X = ni
        Me.Y = nj
        With Hx
            nr = .nr
            ifin = .ifin(1)
            fhr = .fhr
            fpdr = .fpdr
            fha = .fha
            fpda = .fpda
            iwet = .iwet
            fp = .fp
            ' Example: an exchanger length of 0.5 m with DivCount 5 gives 0.1 m segments. Every
            ' per-segment area below scales with this w.
            w = .w / DivCount        ' Length of the tube segment [m]


            ' With ni or nj not positive the split is skipped, ndiv1 keeps its zero entries, and
            ' every dma entry ends up zero.
            If ni > 0 And nj > 0 Then  'Check
                'Air flow of each segment follows the face velocity profile
                '======================================================================
                xval = 0.0#
                ' xval sums the profile over all nt tubes and all segments, so each cell's share
                ' of the air is its profile value divided by that total.
                For j As Integer = 0 To .nt - 1
                    For i As Integer = 0 To DivCount - 1
                        xval = xval + .GetProfile2D()(j, i)
                    Next
                Next
                ' A profile that sums to zero or less is replaced by ones, giving an equal share
                ' to every cell.
                If xval <= 0 Then  'No profile: uniform distribution
                    xval = 0.0#
                    For j As Integer = 0 To .nt - 1
                        For i As Integer = 0 To DivCount - 1
                            .GetProfile2D()(j, i) = 1.0
                            xval = xval + 1.0
                        Next
                    Next
                End If

                ' Row nj-1 of the profile belongs to this tube. Example: nt 2, DivCount 3 and a
                ' uniform profile give xval 6, so each segment gets Flowrate/6.
                For i As Integer = 0 To DivCount - 1
                    ndiv1(i) = .AirIn.Flowrate * .GetProfile2D()(nj - 1, i) / xval
                Next

            End If


            '----------------------
            tadbin0 = .AirIn.DB
            ' These shared fields are overwritten by every tube that is set up, so all tubes
            ' afterwards see the inlet air of the last one.
            tawbin0 = .AirIn.WB

            'Modify heat transfer rate and pressure drop multipliers
            If .CalcMode = enumCalcMode.CondMode Then
                ' Example: a base fpdr of 1.0 becomes 1.3 in condenser mode, while fhr is left as
                ' the exchanger value. Since fpdr was just copied from the exchanger, repeated
                ' calls do not compound the scaling.
                fpdr = 1.3 * fpdr
            Else
                ' Outside condenser mode, fin codes 1 to 3 scale fhr by 2.73 and fpdr by 1.552;
                ' other codes scale them by 1.9 and 1.45.
                If ifin <= 3 Then
                    fhr = 2.73 * fhr
                    fpdr = 1.552 * fpdr
                Else
                    fhr = 1.9 * fhr
                    fpdr = 1.45 * fpdr
                End If
            End If

        End With

        'Convert fin geometry indicator(integer) into dimensional variables.
        CalcGeometry(ifin, st, sl, di, dof, default1, ipipe)

        ' CalcGeometry has just filled st, sl, di, dof, default1 (the hcon contact coefficient,
        ' used only in rcon) and ipipe. A fin code not listed there leaves them as they were.
        h = st              'Length of outer tube side of fin
        rl = sl                'Column pitch of a fined heat exchanger

        ' Example for fin code 1 with w = 0.1 m: Ar = pi*0.00925*0.1, about 0.00291 m2.
        Ar = Math.PI * di * w             ' Internal area of a tube
        etar = 1.0# / fp
        ' w*etar is the number of fins on the segment. Each fin plate counts two faces of h*rl,
        ' less two tube-hole circles (0.5*pi*dof^2). Example, fin code 1, w 0.1 m, fp 0.0015 m:
        ' (0.0010825-0.0001593)*66.7 gives about 0.0616 m2.
        Afin = (2.0# * h * rl - 0.5 * Math.PI * dof * dof) * w * etar 'Fin area = Area except circle
        ' Adds the bare outer tube surface between fins, which is the fraction 1-tf/fp of the
        ' length not under a fin plate.
        At = Afin + Math.PI * dof * w * (1 - tf * etar)  'Total area of mixture of fin and pipe surface
        c = w * h       'Frontal area
        ' Free-flow area is the gap h-dof along the segment, reduced by the same fin blockage
        ' fraction.
        Amin = w * (h - dof) * (1 - tf * etar) ' Minimum flow area available for mass transfer between fin and air stream
        ' Used in the air Reynolds number of every segment routine, together with the velocity
        ' through Amin.
        dh = 4.0# * Amin * rl / At       'Hydraulic diameter
        aci = 0.25 * Math.PI * di * di  'Cross sectional area of a tube (only pipe)
        ' 0.00022 equals 2*tf. Because the divisor contains w, the segment resistance grows in
        ' proportion to DivCount.
        rcon = 1.0# / (Math.PI * (dof - 0.00022) * w * default1)  'Area specific contact resistance

        'Calculate fin efficiency for large diameter fin
        s1 = st
        ' s1 is st and s2 the diagonal distance to a tube in the next row. The smaller of the two
        ' leads in xval, and the ratio of the larger to the smaller goes under the square root.
        s2 = Math.Sqrt(0.25 * st * st + sl * sl)
        If s1 >= s2 Then
            xval = 1.27 * s2 / dof * Math.Sqrt(s1 / s2 - 0.3)
        Else
            xval = 1.27 * s1 / dof * Math.Sqrt(s2 / s1 - 0.3)
        End If
        ' Worked example, fin code 1: s2 is about 0.0250, so s1 >= s2. Then xval =
        ' 1.27*0.0250/0.01007*sqrt(0.700) = 2.638, and phi = 1.638*(1+0.35*ln 2.638), about 2.19.
        phi = (xval - 1.0) * (1.0 + 0.35 * Math.Log(xval))

        ' humin0, humx and roair depend only on the shared inlet temperatures, so every pass gives
        ' the same values; only ndiv1(i) changes dma(i). mairv supplies amu, and dma is later read
        ' as the segment air flow ma.
        For i As Integer = 0 To DivCount - 1
            CAirProp.humid(tadbin0, tawbin0, 101325.0, humin0, amu)             'Initial wet humidity ratio
            CAirProp.mairv(tadbin0, 101325.0, humin0, amu)
            humx = 1.0 / (1.0 + humin0)
            roair = amu / (1.0 + humin0)
            dma(i) = ndiv1(i) / roair
        Next

    End Sub


    ''' <summary>
    ''' Setting X stores irow and derives jrow. UpToDown keeps the value, while DownToUp maps it to
    ''' nr-Value+1 (nr 3, X 1 gives jrow 3). Other directions leave jrow unchanged.
    ''' </summary>
    Public Property X() As Integer '---------------------- Tube Level Calculate
        Get
            X = irow
        End Get
        Set(ByVal Value As Integer)
            irow = Value
            Select Case direction
                Case AirflowDirection.UpToDown
                    jrow = irow
                Case AirflowDirection.DownToUp
                    jrow = nr - Value + 1
            End Select
        End Set
    End Property


    Public Property Y() As Integer
        Get
            Y = itube
        End Get
        Set(ByVal Value As Integer)
            itube = Value
        End Set
    End Property

    ''' <summary>
    ''' Seeds every segment slot with the tube-level p* values, so the first Calc pass has outlet
    ''' states, surface temperature and heat rates to read as its previous iterate. dma and the air
    ''' taken from Front are not touched here.
    ''' </summary>
    Public Sub Initialize()
        For i As Integer = 0 To DivCount - 1
            dtain(i) = ptain
            dhumin(i) = phumin

            dtaout(i) = ptaout
            dhumout(i) = phumout
            dtsav(i) = ptsav

            dtrin(i) = ptrin
            dtrout(i) = ptrout
            dprin(i) = pprin
            dprout(i) = pprout
            dxin(i) = pxin
            dxout(i) = pxout
            denrin(i) = penrin
            denrout(i) = penrout

            dqlat(i) = pqlat
            dq(i) = pq
        Next
    End Sub

    ''' <summary>
    ''' Returns the array itself, not a copy, so the tube behind reads this tube's current
    ''' per-segment outlet values.
    ''' </summary>
    Public Function GetTaout() As Double()
        GetTaout = dtaout
    End Function

    Public Function GetHumout() As Double()
        GetHumout = dhumout
    End Function

    ''' <summary>
    ''' Evaporator pass over the whole tube: each segment's refrigerant inlet is the outlet of the
    ''' segment before it in refrigerant flow order. The air inlet of segment ni is the Front tube's
    ''' outlet at the same index.
    ''' </summary>
    Public Function EvapCalc() As Integer      'Returns the number of segments not yet converged
        Dim i As Integer
        Dim IsEnd As Boolean
        Dim ni, ni1 As Integer

        ' gr and mr are recomputed on each call, so a new tmr or FlowRatio takes effect on the
        ' next pass.
        gr = tmr / aci
        gr = gr * FlowRatio
        mr = tmr * FlowRatio

        ' Assigning the arrays makes dtain and dhumin refer to Front's outlet arrays, so the
        ' write-back of tain and humin below goes into those arrays as well.
        dtain = Front.GetTaout()
        dhumin = Front.GetHumout()

        ' Example, DivCount 4 DownToUp: cnt 0 gives ni 3; cnt 1 gives ni 2 with ni1 3, the segment
        ' just solved. Otherwise cnt 1 gives ni 1 with ni1 0.
        For cnt As Integer = 0 To DivCount - 1
            If RefFlowDirection = AirflowDirection.DownToUp Then
                ni = DivCount - 1 - cnt
                ni1 = ni + 1
            Else
                ni = cnt
                ni1 = cnt - 1
            End If

            'Tube calculation
            '-------------------
            If cnt = 0 Then
                ' The first segment visited takes the tube inlet state from the p* fields.
                dtrin(ni) = ptrin
                dprin(ni) = pprin
                dxin(ni) = pxin
                denrin(ni) = penrin
            Else
                ' Later segments take the outlet of segment ni1, which is always solved earlier in
                ' this pass.
                dtrin(ni) = dtrout(ni1)     'From 1 to DivCount-1
                dprin(ni) = dprout(ni1)                 'From 1 to DivCount-1
                dxin(ni) = dxout(ni1)                   'From 1 to DivCount-1
                denrin(ni) = denrout(ni1)
            End If

            ' Outlet values are loaded as well: the segment routine uses them as the previous
            ' iterate for averages, quality guesses and the convergence test.
            tain = dtain(ni)
            taout = dtaout(ni)
            humin = dhumin(ni)
            humout = dhumout(ni)
            tsav = dtsav(ni)

            trin = dtrin(ni)
            trout = dtrout(ni)
            prin = dprin(ni)
            prout = dprout(ni)
            xin = dxin(ni)
            xout = dxout(ni)
            enrin = denrin(ni)
            enrout = denrout(ni)
            qlat = dqlat(ni)
            q = dq(ni)

            ma = dma(ni)

            'Last segment has the return bend
            If cnt = DivCount - 1 Then IsEnd = True

            ' IsEnd turns True only on the last segment visited, so the u-bend pressure drop is
            ' added once per tube. The routine adds 1 when the segment's heat rate moved by 0.05
            ' or more.
            i += iEvapCalc(IsEnd)

            dtain(ni) = tain
            dtaout(ni) = taout
            dhumin(ni) = humin
            dhumout(ni) = humout
            dtrin(ni) = trin
            dtrout(ni) = trout
            dprin(ni) = prin
            dprout(ni) = prout
            dxin(ni) = xin
            dxout(ni) = xout
            denrin(ni) = enrin
            denrout(ni) = enrout

            dtsav(ni) = tsav
            dqlat(ni) = qlat
            dq(ni) = q

            ' After the last segment, that segment's refrigerant outlet becomes the tube outlet.
            ' Air outlet temperature and humidity are plain averages over segments, not weighted
            ' by dma, while heat rates are summed. Example: two segments at 290 K and 294 K give
            ' ptaout 292 K.
            If cnt = DivCount - 1 Then
                ptrout = trout
                pprout = prout
                pxout = xout
                penrout = enrout
                ptaout = 0
                phumout = 0
                pqlat = 0
                pq = 0
                For j As Integer = 0 To DivCount - 1
                    ptaout = ptaout + dtaout(j)
                    phumout = phumout + dhumout(j)
                    pqlat = pqlat + dqlat(j)
                    pq = pq + dq(j)
                Next
                ptaout = ptaout / DivCount
                phumout = phumout / DivCount
            End If
        Next

        ' i adds up the counts from every segment's call. Each count is 0 or 1, because each path
        ' in the segment routine adds to i at most once.
        Return i
    End Function

    ''' <summary>
    ''' Water-side version of EvapCalc with the same segment order and chaining, but only
    ''' temperature and enthalpy pass from segment to segment. Pressure and quality are neither
    ''' chained nor stored. The front air values are copied element by element, so this tube keeps
    ''' its own inlet arrays.
    ''' </summary>
    Public Function EvapWCalc() As Integer      'Returns the number of segments not yet converged
        Dim i As Integer
        Dim IsEnd As Boolean
        Dim ni, ni1 As Integer

        gr = tmr / aci
        gr = gr * FlowRatio
        mr = tmr * FlowRatio

        For cnt As Integer = 0 To DivCount - 1
            If RefFlowDirection = AirflowDirection.DownToUp Then
                ni = DivCount - 1 - cnt
                ni1 = ni + 1
            Else
                ni = cnt
                ni1 = cnt - 1
            End If

            'Tube calculation
            '-------------------
            dtain(ni) = Front.GetTaout()(ni)
            ' Element copies keep dtain and dhumin separate from Front's arrays, unlike EvapCalc.
            dhumin(ni) = Front.GetHumout()(ni)

            If cnt = 0 Then
                dtrin(ni) = ptrin
                denrin(ni) = penrin
            Else
                dtrin(ni) = dtrout(ni1)     'From 1 to DivCount-1
                denrin(ni) = denrout(ni1)
            End If

            tain = dtain(ni)
            taout = dtaout(ni)
            humin = dhumin(ni)
            humout = dhumout(ni)
            tsav = dtsav(ni)

            trin = dtrin(ni)
            trout = dtrout(ni)
            enrin = denrin(ni)
            enrout = denrout(ni)
            qlat = dqlat(ni)
            q = dq(ni)

            ma = dma(ni)

            'Last segment has the return bend
            If cnt = DivCount - 1 Then IsEnd = True

            ' iEvapWCalc adds 1 when the segment heat rate moved by 0.05 or more.
            i += iEvapWCalc(IsEnd)

            dtain(ni) = tain
            dtaout(ni) = taout
            dtrin(ni) = trin
            dtrout(ni) = trout
            denrin(ni) = enrin
            denrout(ni) = enrout
            dhumin(ni) = humin
            dhumout(ni) = humout
            dtsav(ni) = tsav
            dqlat(ni) = qlat
            dq(ni) = q

            ' Only ptrout and penrout are published on the water side; pprout and pxout keep their
            ' previous values.
            If cnt = DivCount - 1 Then
                ptrout = trout
                penrout = enrout
                ptaout = 0
                phumout = 0
                pqlat = 0
                pq = 0
                For j As Integer = 0 To DivCount - 1
                    ptaout = ptaout + dtaout(j)
                    phumout = phumout + dhumout(j)
                    pqlat = pqlat + dqlat(j)
                    pq = pq + dq(j)
                Next
                ptaout = ptaout / DivCount
                phumout = phumout / DivCount
            End If
        Next

        Return i
    End Function

    ''' <summary>
    ''' Condenser counterpart of EvapCalc with the same segment order, state chaining and array
    ''' sharing with Front. Air outlet humidity is not averaged, since iCondCalc does not change
    ''' humout.
    ''' </summary>
    Public Function CondCalc() As Integer   'Returns the number of segments not yet converged
        ' Heat exchanger condensing calculated routine
        Dim i As Integer
        Dim IsEnd As Boolean
        Dim ni, ni1 As Integer

        gr = tmr / aci
        gr = gr * FlowRatio
        mr = tmr * FlowRatio

        ' As in EvapCalc, dtain and dhumin now refer to Front's outlet arrays.
        dtain = Front.GetTaout()
        dhumin = Front.GetHumout()

        For cnt As Integer = 0 To DivCount - 1
            If RefFlowDirection = AirflowDirection.DownToUp Then
                ni = DivCount - 1 - cnt
                ni1 = ni + 1
            Else
                ni = cnt
                ni1 = cnt - 1
            End If

            'Heat Exchanger calculation(1tube level)
            '-----------------------------------------
            If cnt = 0 Then
                dtrin(ni) = ptrin
                dprin(ni) = pprin
                dxin(ni) = pxin
                denrin(ni) = penrin
            Else
                dtrin(ni) = dtrout(ni1)     'From 1 to DivCount-1
                dprin(ni) = dprout(ni1)                 'From 1 to DivCount-1
                dxin(ni) = dxout(ni1)                   'From 1 to DivCount-1
                denrin(ni) = denrout(ni1)
            End If

            tain = dtain(ni)
            humin = dhumin(ni)
            taout = dtaout(ni)
            humout = dhumout(ni)
            ma = dma(ni)

            trin = dtrin(ni)
            prin = dprin(ni)
            xin = dxin(ni)
            enrin = denrin(ni)
            trout = dtrout(ni)
            prout = dprout(ni)
            xout = dxout(ni)
            enrout = denrout(ni)

            tsav = dtsav(ni)
            qlat = dqlat(ni)
            q = dq(ni)

            'Last segment has the return bend
            If cnt = DivCount - 1 Then IsEnd = True

            ' iCondCalc counts the segment as unconverged on an outlet temperature change of 0.05
            ' or more, or a quality change of 0.0001 or more, depending on the branch taken.
            i += iCondCalc(IsEnd)

            dtain(ni) = tain
            dhumin(ni) = humin
            dtaout(ni) = taout
            dhumout(ni) = humout
            dtrin(ni) = trin
            dprin(ni) = prin
            dxin(ni) = xin
            denrin(ni) = enrin
            dtrout(ni) = trout
            dprout(ni) = prout
            dxout(ni) = xout
            denrout(ni) = enrout

            dtsav(ni) = tsav
            dqlat(ni) = qlat
            dq(ni) = q

            ' phumout is not updated in the condenser pass.
            If cnt = DivCount - 1 Then
                ptrout = trout
                pprout = prout
                pxout = xout
                penrout = enrout
                ptaout = 0
                pqlat = 0
                pq = 0
                For j As Integer = 0 To DivCount - 1
                    ptaout = ptaout + dtaout(j)
                    pqlat = pqlat + dqlat(j)
                    pq = pq + dq(j)
                Next
                ptaout = ptaout / DivCount
            End If
        Next

        Return i
    End Function

    ''' <summary>
    ''' Water condenser pass: only temperature is chained from segment to segment, and the published
    ''' result is ptrout plus the air temperature and heat totals.
    ''' </summary>
    Public Function CondWCalc() As Integer   'Returns the number of segments not yet converged
        ' Heat exchanger condensing calculated routine
        Dim i As Integer
        Dim IsEnd As Boolean
        Dim ni, ni1 As Integer

        gr = tmr / aci
        gr = gr * FlowRatio
        mr = tmr * FlowRatio

        For cnt As Integer = 0 To DivCount - 1
            If RefFlowDirection = AirflowDirection.DownToUp Then
                ni = DivCount - 1 - cnt
                ni1 = ni + 1
            Else
                ni = cnt
                ni1 = cnt - 1
            End If

            'Heat Exchanger calculation(1tube level)
            '-----------------------------------------
            dtain(ni) = Front.GetTaout()(ni)
            dhumin(ni) = Front.GetHumout()(ni)

            ' Enthalpy, pressure and quality are not chained, because iCondWCalc reads and writes
            ' only temperatures and heat rates.
            If cnt = 0 Then
                dtrin(ni) = ptrin
            Else
                dtrin(ni) = dtrout(ni1)     'From 1 to DivCount-1
            End If

            tain = dtain(ni)
            humin = dhumin(ni)
            taout = dtaout(ni)
            humout = dhumout(ni)
            ma = dma(ni)

            trin = dtrin(ni)
            trout = dtrout(ni)

            tsav = dtsav(ni)

            qlat = dqlat(ni)
            q = dq(ni)

            'Last segment has the return bend
            If cnt = DivCount - 1 Then IsEnd = True

            ' iCondWCalc adds 1 when the segment outlet temperature moved by 0.05 or more.
            i += iCondWCalc(IsEnd)

            dtain(ni) = tain
            dhumin(ni) = humin
            dtaout(ni) = taout
            dhumout(ni) = humout
            dtrin(ni) = trin
            dtrout(ni) = trout
            dtsav(ni) = tsav
            dqlat(ni) = qlat
            dq(ni) = q

            If cnt = DivCount - 1 Then
                ptrout = trout
                ptaout = 0
                pqlat = 0
                pq = 0
                For j As Integer = 0 To DivCount - 1
                    ptaout = ptaout + dtaout(j)
                    pqlat = pqlat + dqlat(j)
                    pq = pq + dq(j)
                Next
                ptaout = ptaout / DivCount
            End If
        Next

        Return i
    End Function

    ''' <summary>
    ''' Solves one evaporator segment from the scratch fields. It picks wet or dry by comparing the
    ''' previous surface temperature with the inlet dew point, then a branch by inlet quality. When
    ''' a phase boundary falls inside the segment, alpha is the length fraction before it. Heat
    ''' rate, outlet refrigerant state, pressure, mean surface temperature and outlet humidity are
    ''' written back to the fields.
    ''' </summary>
    Private Function iEvapCalc(ByVal IsUbend As Boolean) As Integer
        'Evaporator calculation of one tube segment
        Dim e, f, cpa, dp1, dp2, dp3, dpsum, h2, hliq, hvap, hfgw, psat As Double
        Dim hr, hr1, hr2, humsat, humaux, je, kair, mua, tsatv As Double
        Dim mfin, macpa, cm, atp, eta0, ha, tgz, tez, humtmp, humav, pog As Double
        Dim prndtl, pnbx, q1, q2, rei, talat, trin1, tsat, tz, tsurf1, tsurf2 As Double
        Dim cd, bbx, bgx, humxin, humout1, humout2, rhtmp, qnew As Double
        Dim i, nrow, errcnt As Integer
        Dim stra As String

        stra = ""
        i = 0

        ' Keeps the outlet pressure guess from exceeding the inlet pressure.
        prout = Math.Min(prin, prout)
        trin1 = trin

        'Refrigerant side properties
        '----------------------------
        pnbx = prin
        ' Saturation temperature at the segment inlet pressure; every two-phase part of this
        ' routine treats the refrigerant as sitting at this temperature.
        tsat = mdlMain.CurRef.STT(pnbx, 0.5)

        'Air side properties
        '-----------------------
        humxin = humin / (1.0 + humin)
        ' humxin is the vapor mass fraction, the form used in the exponential humidity approach
        ' below; humin 0.010 gives about 0.0099. tsatv is the inlet dew point.
        CAirProp.airtdew(tain, 101325.0, humin, tsatv)

        ' Air property averages use the outlet values from the previous pass, so they settle as
        ' the iteration converges.
        talat = (tain + taout) / 2.0
        humav = (humin + humout) / 2.0
        CAirProp.mairh(tain, humin, h2)
        h2 = h2 / (1.0 + humin)

        CAirProp.maircp(humav, cpa)
        cpa = cpa / (1.0 + humav)
        macpa = ma * cpa

        '     find the air film coefficient
        CAirProp.mairmu(talat, 101325.0, humav, mua)
        ' Air Reynolds number with the velocity through the free-flow area Amin and the hydraulic
        ' diameter dh.
        rei = ma * dh / mua / Amin
        ' ja_evap never receives a row count above 3.
        nrow = Math.Min(nr, 3)
        je = 0
        mdlCorr.ja_evap(nrow, ifin, iwet, fp, rei, je)
        CAirProp.mairk(talat, 101325.0, humav, kair)
        ' The Prandtl number enters the Colburn form ha = j*(ma/Amin)*cpa/Pr^(2/3) on the next
        ' statement.
        prndtl = mua * cpa / kair

        '     compute the heat transfer coefficient
        ha = je / prndtl ^ 0.6666667 / Amin * ma * cpa

        ' The floor of 70 applies before fha, so the final coefficient is at least 70*fha.
        If ha < 70 Then ha = 70
        ha = fha * ha

        ' Wet when the previous surface temperature is at or below the inlet dew point; on the
        ' first pass this is the seed from Initialize.
        If tsav <= tsatv Then                   'Wet Case
            '         *************************************
            stra = "WET CASE: "

            ' Finds the interval holding tsav. Example: tsav 280 K fails 280 < 278.15 at k=2 and
            ' passes 280 < 283.15 at k=3, giving e=co1(2), f=co2(2). Below 278.15 K entry 1 is
            ' used; at or above 298.15 K entry 6 is used.
            For k As Integer = 2 To 6
                If tsav < cot(k) Then
                    e = co1(k - 1)
                    f = co2(k - 1)
                    Exit For
                End If
                If k = 6 Then 'over range
                    e = co1(k)
                    f = co2(k)
                End If
            Next

            ' Wet fin parameter: ha is scaled by e/cpa, so e*T+f is handled in the same terms as
            ' the air enthalpy h2.
            mfin = Math.Sqrt(2.0 * ha * e / kf / tf / cpa)
            ' Fin efficiency tanh(mL)/(mL) with fin length phi*dof/2; eta0 then weights it by the
            ' fin share of the total area.
            atp = Math.Tanh(mfin * dof * phi / 2.0) / (mfin * dof * phi / 2.0)
            eta0 = 1.0 - Afin / At * (1.0 - atp)

            ' Inlet treated as liquid when xin is at most 1e-6.
            If xin <= 0.000001 Then
                '     sub-cooled refrigerant at the inlet
                mdlMain.CurRef.hr_sp(trin1, pnbx, gr, di, 1, hr)
                hr1 = fhr * hr
                cm = mr * mdlMain.CurRef.cpfr(trin1)
                ' cd is the overall conductance of refrigerant film, contact and air-side
                ' resistances in series, with the refrigerant and contact terms scaled by e.
                cd = 1.0# / (e / hr1 / Ar + e * rcon + cpa / ha / At / eta0)
                bbx = cd
                ' alpha is the length fraction the liquid needs to warm to tsat, from the same
                ' exponential profile used for trout. The log of a non-positive ratio gives NaN,
                ' which is reset to 0, meaning all liquid.
                alpha = cm / e / ma / (Math.Exp(-bbx / ma) - 1.0#) * Math.Log((e * tsat + f - h2) / (e * trin + f - h2))
                If Double.IsNaN(alpha) Then alpha = 0.0
                ' A tiny positive alpha jumps to the two-phase branch, treating the inlet as
                ' already saturated.
                If alpha <= 0.000001 And alpha > 0.0 Then GoTo WetTwoPhase

                ' alpha outside (0,1) means tsat is not reached within this segment.
                If alpha >= 1.0 Or alpha <= 0.0 Then
                    stra = stra & "LIQUID -> LIQUID: "
                    ' Solves for e*trout+f on the exponential approach toward h2, then converts
                    ' back to a temperature on the next line.
                    trout = h2 + (e * trin + f - h2) * Math.Exp(e * ma / cm * (Math.Exp(-bbx / ma) - 1.0#))
                    trout = (trout - f) / e

                    qnew = cm * (trout - trin)
                    ' Convergence is judged on the heat rate: a change of 0.05 or more counts the
                    ' segment as not converged.
                    ErrValue = Math.Abs(qnew - q)
                    If ErrValue >= 0.05 Then i += 1
                    q = qnew

                    enrout = enrin + q / mr
                    xout = 0.0#

                    ' The straight-tube drop is capped at 15000 Pa before the u-bend drop is
                    ' evaluated at the reduced pressure. The sum is capped again and then scaled
                    ' by fpdr, so the total never exceeds 15000*fpdr; with fpdr 1.552 that is
                    ' 23280 Pa.
                    mdlMain.CurRef.dPr_sp(trin1, pnbx, gr, di, w, 1, dp1)
                    dp1 = Math.Min(dp1, 15000.0)
                    mdlMain.CurRef.dPr_ubend_sp(trout, prin - fpdr * dp1, gr, di, st, 1, dp2)     ' Get the u-bend pressure drop
                    ' Only the last segment of the tube carries the u-bend.
                    If Not IsUbend Then dp2 = 0.0
                    dp3 = Math.Min(dp1 + dp2, 15000.0)
                    prout = prin - fpdr * dp3

                    ' tgz is the mean refrigerant-side e*T+f over the segment. tez adds the drop
                    ' through the film and contact resistances, giving the mean wall value that
                    ' becomes tsav.
                    tgz = h2 + cm / e / ma / (Math.Exp(-bbx / ma) - 1.0#) * (e * trin + f - h2) * (Math.Exp(e * ma / cm * (Math.Exp(-bbx / ma) - 1.0#)) - 1.0#)
                    tez = tgz + e * ma * (1.0 / hr1 / Ar + rcon) * (tgz - h2) * (Math.Exp(-bbx / ma) - 1.0#)
                    tsav = (tez - f) / e

                    ' humsat is the saturation humidity at tsav. The vapor fraction decays from
                    ' humxin toward it over the effective wet area At-Afin*(1-atp).
                    CAirProp.humid(tsav, tsav, 101325.0, humsat, humaux)
                    rhtmp = humsat / (1.0 + humsat)
                    humout = rhtmp + (humxin - rhtmp) * Math.Exp(-ha * (At - Afin * (1.0 - atp)) / macpa)
                    ' Converts the mass fraction back to a humidity ratio, x/(1-x); the next line
                    ' stops the air from gaining moisture.
                    humout = humout / (1.0 - humout)
                    If humout > humin Then humout = humin
                Else
                    stra = stra & "LIQUID -> 2-PHASE: "
                    ' q1 is the sensible heat that brings the liquid to tsat; q2 is the
                    ' evaporation over the remaining 1-alpha of the length.
                    q1 = cm * (tsat - trin)
                    ' The outlet quality guess must exceed xin for the two-phase coefficient; xin
                    ' 0 gives a guess of 0.1.
                    If xout <= xin Then xout = xin + (1.0# - xin) * 0.1     'least quality increase to 10%

                    mdlMain.CurRef.hr_evap_tp(ipipe, pnbx, gr, di, 0.0, xout, hr)
                    hr2 = fhr * hr
                    cd = 1.0# / (e / hr2 / Ar + e * rcon + cpa / ha / At / eta0)
                    bgx = cd
                    q2 = (1.0 - alpha) * ma * (h2 - e * tsat - f) * (1.0 - Math.Exp(-bgx / ma))

                    qnew = q1 + q2
                    ErrValue = Math.Abs(qnew - q)
                    If ErrValue >= 0.05 Then i += 1
                    q = qnew

                    enrout = enrin + q / mr
                    ' Outlet quality comes from q2 alone, since q1 only warms the liquid, and is
                    ' capped at 1.
                    xout = q2 / mr / mdlMain.CurRef.enrfg(tsat)
                    trout = tsat
                    If xout > 1.0 Then xout = 1.0

                    ' Pressure drops are split by alpha between the liquid and two-phase lengths;
                    ' their total is capped at 15000 Pa before fpdr.
                    mdlMain.CurRef.dPr_sp(trin1, pnbx, gr, di, w * alpha, 1, dp1)
                    mdlMain.CurRef.dPr_tp(tsat, pnbx, gr, di, w * (1.0# - alpha), 0.0, xout, dp2)
                    mdlMain.CurRef.dPr_ubend_tp(tsat, pnbx, gr, di, st, xout, dp3)     ' Get the u-bend pressure drop
                    If Not IsUbend Then dp3 = 0.0
                    dpsum = Math.Min(dp1 + dp2 + dp3, 15000.0)
                    prout = prin - fpdr * dpsum
                    ' PHTX recomputes trout and xout from the outlet pressure and enthalpy,
                    ' replacing the values set just above.
                    mdlMain.CurRef.PHTX(prout, enrout, trout, xout)

                    'Liquid part of the segment
                    tgz = h2 + cm / e / ma / alpha / (Math.Exp(-bbx / ma) - 1.0#) * (e * trin + f - h2) * (Math.Exp(e * ma * alpha / cm * (Math.Exp(-bbx / ma) - 1.0#)) - 1.0#)
                    ' The liquid-part wall value uses the profile over length fraction alpha and
                    ' the liquid coefficient hr1.
                    tez = tgz + e * ma * (1.0 / hr1 / Ar + rcon) * (tgz - h2) * (Math.Exp(-bbx / ma) - 1.0#)
                    tsurf1 = (tez - f) / e
                    CAirProp.humid(tsurf1, tsurf1, 101325.0, humsat, humaux)
                    rhtmp = humsat / (1.0 + humsat)
                    humout1 = rhtmp + (humxin - rhtmp) * Math.Exp(-ha * (At - Afin * (1.0 - atp)) / macpa)

                    'Two-phase part of the segment
                    tgz = e * tsat + f
                    ' The two-phase part sits at tsat, so its refrigerant-side value is simply
                    ' e*tsat+f.
                    tez = tgz + e * ma * (1.0 / hr2 / Ar + rcon) * (tgz - h2) * (Math.Exp(-bgx / ma) - 1.0#)
                    tsurf2 = (tez - f) / e
                    CAirProp.humid(tsurf2, tsurf2, 101325.0, humsat, humaux)
                    rhtmp = humsat / (1.0 + humsat)
                    humout2 = rhtmp + (humxin - rhtmp) * Math.Exp(-ha * (At - Afin * (1.0 - atp)) / macpa)

                    ' Surface temperature and outlet vapor fraction are averaged by length
                    ' fraction before conversion to a humidity ratio.
                    tsav = alpha * tsurf1 + (1.0 - alpha) * tsurf2
                    humout = alpha * humout1 + (1.0 - alpha) * humout2
                    humout = humout / (1.0 - humout)
                    If humout > humin Then humout = humin
                End If

            ElseIf xin > 0.000001 And xin < 0.999999 Then
' Also reached by the jump from the liquid branch, where xin is at most 1e-6.
WetTwoPhase:
                '     all two-phase region at the inlet
                If xout <= xin Then xout = xin + (1.0# - xin) * 0.1     'least quality increase to 10%

                ' An outlet guess at or below xin is first raised by 10% of the remaining quality,
                ' as in the liquid branch.
                mdlMain.CurRef.hr_evap_tp(ipipe, pnbx, gr, di, xin, xout, hr)
                hr1 = fhr * hr
                cd = 1.0# / (e / hr1 / Ar + e * rcon + cpa / ha / At / eta0)
                bbx = cd

                ' alpha is the heat still needed to reach saturated vapor, mr*hfg*(1-xin), divided
                ' by the heat the whole segment can take; a value below 1 means the refrigerant
                ' dries out inside the segment.
                alpha = mr * mdlMain.CurRef.enrfg(tsat) * (1.0 - xin) / ma / (h2 - e * tsat - f) / (1.0 - Math.Exp(-bbx / ma))

                ' A negative alpha or one of 1 or more keeps the whole segment two-phase.
                If alpha >= 1.0 Or alpha < 0.0 Then
                    stra = stra & "2-PHASE -> 2-PHASE: "

                    qnew = ma * (h2 - e * tsat - f) * (1.0 - Math.Exp(-bbx / ma))
                    enrout = enrin + qnew / mr

                    ' Outlet enthalpy is held between saturated liquid (enrPF) and saturated vapor
                    ' (enrg) at the inlet pressure, and q is recomputed from the clamped value.
                    If enrout > mdlMain.CurRef.enrg(tsat, pnbx) Then
                        enrout = mdlMain.CurRef.enrg(tsat, pnbx)
                        qnew = mr * (enrout - enrin)
                    ElseIf enrout < mdlMain.CurRef.enrPF(pnbx) Then
                        enrout = mdlMain.CurRef.enrPF(pnbx)
                        qnew = mr * (enrout - enrin)
                    End If

                    ErrValue = Math.Abs(qnew - q)
                    If ErrValue >= 0.05 Then i += 1
                    q = qnew

                    ' Quality from enthalpy: xout = 1+(enrout-hg)/hfg. An enrout half an hfg below
                    ' hg gives 0.5.
                    xout = 1.0 + (enrout - mdlMain.CurRef.enrg(tsat, pnbx)) / mdlMain.CurRef.enrfg(tsat)
                    trout = tsat

                    mdlMain.CurRef.dPr_tp(tsat, pnbx, gr, di, w, xin, xout, dp1)
                    mdlMain.CurRef.dPr_ubend_tp(tsat, pnbx, gr, di, st, xout, dp2)     ' Get the u-bend pressure drop
                    If Not IsUbend Then dp2 = 0.0
                    dp3 = Math.Min(dp1 + dp2, 15000.0)
                    prout = prin - fpdr * dp3
                    mdlMain.CurRef.PHTX(prout, enrout, trout, xout)

                    tgz = e * tsat + f
                    tez = tgz + e * ma * (1.0 / hr1 / Ar + rcon) * (tgz - h2) * (Math.Exp(-bbx / ma) - 1.0#)
                    tsav = (tez - f) / e
                    CAirProp.humid(tsav, tsav, 101325.0, humsat, humaux)
                    rhtmp = humsat / (1.0 + humsat)
                    humout = rhtmp + (humxin - rhtmp) * Math.Exp(-ha * (At - Afin * (1.0 - atp)) / macpa)
                    humout = humout / (1.0 - humout)
                    If humout > humin Then humout = humin

                Else
                    ' Always true here, because this branch only runs for alpha in [0,1).
                    If alpha < 1.0 Then
                        stra = stra & "2-PHASE -> GAS: "

                        ' q1 finishes the evaporation over fraction alpha; the vapor then
                        ' superheats over 1-alpha with the gas coefficient and cm.
                        q1 = alpha * ma * (h2 - e * tsat - f) * (1.0 - Math.Exp(-bbx / ma))
                        mdlMain.CurRef.hr_sp(trin1, pnbx, gr, di, 2, hr)
                        hr2 = fhr * hr
                        cm = mr * mdlMain.CurRef.cpgr(trin1, pnbx)
                        cd = 1.0# / (e / hr2 / Ar + e * rcon + cpa / ha / At / eta0)
                        bgx = cd

                        trout = h2 + (e * tsat + f - h2) * Math.Exp(e * ma * (1.0 - alpha) / cm * (Math.Exp(-bgx / ma) - 1.0#))
                        trout = (trout - f) / e
                        ' q2 is the superheat gained above tsat.
                        q2 = cm * (trout - tsat)

                        qnew = q1 + q2
                        ErrValue = Math.Abs(qnew - q)
                        If ErrValue >= 0.05 Then i += 1
                        q = qnew

                        enrout = enrin + q / mr
                        ' The outlet is all vapor.
                        xout = 1.0#

                        mdlMain.CurRef.dPr_tp(tsat, pnbx, gr, di, w * alpha, xin, xout, dp1)
                        mdlMain.CurRef.dPr_sp(trin1, pnbx, gr, di, w * (1.0# - alpha), 2, dp2)
                        mdlMain.CurRef.dPr_ubend_sp(trin1, pnbx, gr, di, st, 2, dp3)     ' Get the u-bend pressure drop
                        If Not IsUbend Then dp3 = 0.0
                        dpsum = Math.Min(dp1 + dp2 + dp3, 15000.0)
                        prout = prin - fpdr * dpsum
                        mdlMain.CurRef.PHTX(prout, enrout, trout, xout)

                        'Two-phase part of the segment
                        tgz = e * tsat + f
                        tez = tgz + e * ma * (1.0 / hr1 / Ar + rcon) * (tgz - h2) * (Math.Exp(-bbx / ma) - 1.0#)
                        tsurf1 = (tez - f) / e
                        CAirProp.humid(tsurf1, tsurf1, 101325.0, humsat, humaux)
                        rhtmp = humsat / (1.0 + humsat)
                        humout1 = rhtmp + (humxin - rhtmp) * Math.Exp(-ha * (At - Afin * (1.0 - atp)) / macpa)

                        'Gas part of the segment
                        tgz = h2 + cm / e / ma / (1.0 - alpha) / (Math.Exp(-bgx / ma) - 1.0#) * (e * tsat + f - h2) * (Math.Exp(e * ma * (1.0 - alpha) / cm * (Math.Exp(-bgx / ma) - 1.0#)) - 1.0#)
                        tez = tgz + e * ma * (1.0 / hr2 / Ar + rcon) * (tgz - h2) * (Math.Exp(-bgx / ma) - 1.0#)
                        tsurf2 = (tez - f) / e
                        CAirProp.humid(tsurf2, tsurf2, 101325.0, humsat, humaux)
                        rhtmp = humsat / (1.0 + humsat)
                        humout2 = rhtmp + (humxin - rhtmp) * Math.Exp(-ha * (At - Afin * (1.0 - atp)) / macpa)

                        ' Averaged by length fraction, as in the liquid-to-two-phase branch.
                        tsav = alpha * tsurf1 + (1.0 - alpha) * tsurf2
                        humout = alpha * humout1 + (1.0 - alpha) * humout2
                        humout = humout / (1.0 - humout)
                        If humout > humin Then humout = humin
                    End If
                End If

            ElseIf xin >= 0.999999 Then
                'All gas region
                stra = stra & "GAS -> GAS: "
                ' Inlet quality of 0.999999 or more: the whole segment is single-phase gas.
                mdlMain.CurRef.hr_sp(trin1, pnbx, gr, di, 2, hr)
                hr1 = fhr * hr
                cm = mr * mdlMain.CurRef.cpgr(trin1, pnbx)
                cd = 1.0# / (e / hr1 / Ar + e * rcon + cpa / ha / At / eta0)
                bbx = cd

                trout = h2 + (e * trin + f - h2) * Math.Exp(e * ma / cm * (Math.Exp(-bbx / ma) - 1.0#))
                trout = (trout - f) / e

                qnew = cm * (trout - trin)
                ErrValue = Math.Abs(qnew - q)
                If ErrValue >= 0.05 Then i += 1
                q = qnew

                enrout = enrin + q / mr
                xout = 1.0#

                mdlMain.CurRef.dPr_sp(trin1, pnbx, gr, di, w, 2, dp1)
                mdlMain.CurRef.dPr_ubend_sp(trin1, pnbx, gr, di, st, 2, dp2)     ' Get the u-bend pressure drop
                If Not IsUbend Then dp2 = 0.0
                dp3 = Math.Min(dp1 + dp2, 15000.0)
                prout = prin - fpdr * dp3
                mdlMain.CurRef.PHTX(prout, enrout, trout, xout)

                tgz = h2 + cm / e / ma / (Math.Exp(-bbx / ma) - 1.0#) * (e * trin + f - h2) * (Math.Exp(e * ma / cm * (Math.Exp(-bbx / ma) - 1.0#)) - 1.0#)
                tez = tgz + e * ma * (1.0 / hr1 / Ar + rcon) * (tgz - h2) * (Math.Exp(-bbx / ma) - 1.0#)
                tsav = (tez - f) / e
                CAirProp.humid(tsav, tsav, 101325.0, humsat, humaux)
                rhtmp = humsat / (1.0 + humsat)
                humout = rhtmp + (humxin - rhtmp) * Math.Exp(-ha * (At - Afin * (1.0 - atp)) / macpa)
                humout = humout / (1.0 - humout)
                If humout > humin Then humout = humin
            End If

        Else
            'Dry Case
            '          *************************************
            stra = "DRY CASE: "

            ' The dry fin parameter uses ha directly, without the e/cpa scaling of the wet case.
            mfin = Math.Sqrt(2.0 * ha / kf / tf)
            atp = Math.Tanh(mfin * dof * phi / 2.0) / (mfin * dof * phi / 2.0)
            eta0 = 1.0 - Afin / At * (1.0 - atp)

            ' Same quality branches as the wet case, with air temperature in place of the e*T+f
            ' terms.
            If xin <= 0.000001 Then
                mdlMain.CurRef.hr_sp(trin1, pnbx, gr, di, 1, hr)
                hr1 = fhr * hr
                cm = mr * mdlMain.CurRef.cpfr(trin1)
                ' In temperature terms the conductance is divided by macpa, not ma, in the
                ' exponents below.
                cd = 1.0# / (1.0 / hr1 / Ar + rcon + 1.0 / ha / At / eta0)
                bbx = cd
                ' Length fraction for the liquid to reach tsat; NaN from the log is reset to 0,
                ' meaning the segment stays liquid.
                alpha = cm / macpa / (Math.Exp(-bbx / macpa) - 1.0#) * Math.Log((tsat - tain) / (trin - tain))
                If Double.IsNaN(alpha) Then alpha = 0.0
                ' A tiny positive alpha jumps to the dry two-phase branch.
                If alpha <= 0.000001 And alpha > 0.0 Then GoTo DryTwoPhase

                If alpha >= 1.0 Or alpha <= 0.0 Then
                    stra = stra & "LIQUID -> LIQUID: "
                    ' Effectiveness form: trout approaches tain with exponent
                    ' macpa/cm*(exp(-cd/macpa)-1).
                    trout = tain + (trin - tain) * Math.Exp(macpa / cm * (Math.Exp(-bbx / macpa) - 1.0#))

                    qnew = cm * (trout - trin)
                    ErrValue = Math.Abs(qnew - q)
                    If ErrValue >= 0.05 Then i += 1
                    q = qnew

                    enrout = enrin + q / mr
                    xout = 0.0#

                    mdlMain.CurRef.dPr_sp(trin1, pnbx, gr, di, w, 1, dp1)
                    dp1 = Math.Min(dp1, 15000.0)
                    mdlMain.CurRef.dPr_ubend_sp(trout, prin - fpdr * dp1, gr, di, st, 1, dp2)     ' Get the u-bend pressure drop
                    If Not IsUbend Then dp2 = 0.0
                    dp3 = Math.Min(dp1 + dp2, 15000.0)
                    prout = prin - fpdr * dp3
                    mdlMain.CurRef.PHTX(prout, enrout, trout, xout)

                    tz = tain + cm / macpa / (Math.Exp(-bbx / macpa) - 1.0#) * (trin - tain) * (Math.Exp(macpa / cm * (Math.Exp(-bbx / macpa) - 1.0#)) - 1.0#)
                    ' tz is the mean refrigerant temperature over the segment; tsav adds the drop
                    ' through the refrigerant film 1/(hr1*Ar).
                    tsav = tz + macpa / hr1 / Ar * (tz - tain) * (Math.Exp(-bbx / macpa) - 1.0#)
                    ' No moisture is removed in the dry case, so qlat comes out zero unless the
                    ' saturation cap later lowers humout.
                    humout = humin
                Else
                    stra = stra & "LIQUID -> 2-PHASE: "
                    ' Same split as the wet case: sensible heat to tsat, then evaporation over
                    ' 1-alpha.
                    q1 = cm * (tsat - trin)
                    If xout <= xin Then xout = xin + (1.0# - xin) * 0.1     'least quality increase to 10%

                    mdlMain.CurRef.hr_evap_tp(ipipe, pnbx, gr, di, 0.0, xout, hr)
                    hr2 = fhr * hr
                    cd = 1.0# / (1.0 / hr2 / Ar + rcon + 1.0 / ha / At / eta0)
                    bgx = cd
                    ' The two-phase part takes heat over 1-alpha of the length at the fixed tsat.
                    q2 = (1.0 - alpha) * macpa * (tain - tsat) * (1.0 - Math.Exp(-bgx / macpa))

                    qnew = q1 + q2
                    ErrValue = Math.Abs(qnew - q)
                    If ErrValue >= 0.05 Then i += 1
                    q = qnew

                    enrout = enrin + q / mr
                    xout = q2 / mr / mdlMain.CurRef.enrfg(tsat)
                    If xout > 1.0 Then xout = 1.0
                    trout = tsat

                    mdlMain.CurRef.dPr_sp(trin1, pnbx, gr, di, w * alpha, 1, dp1)
                    mdlMain.CurRef.dPr_tp(tsat, pnbx, gr, di, w * (1.0# - alpha), 0.0, xout, dp2)
                    mdlMain.CurRef.dPr_ubend_tp(tsat, pnbx, gr, di, st, xout, dp3)     ' Get the u-bend pressure drop
                    If Not IsUbend Then dp3 = 0.0
                    dpsum = Math.Min(dp1 + dp2 + dp3, 15000.0)
                    prout = prin - fpdr * dpsum
                    mdlMain.CurRef.PHTX(prout, enrout, trout, xout)

                    tz = tain + cm / macpa / alpha / (Math.Exp(-bbx / macpa) - 1.0#) * (trin - tain) * (Math.Exp(macpa * alpha / cm * (Math.Exp(-bbx / macpa) - 1.0#)) - 1.0#)
                    tsurf1 = tz + macpa / hr1 / Ar * (tz - tain) * (Math.Exp(-bbx / macpa) - 1.0#)
                    tsurf2 = tsat + macpa / hr2 / Ar * (tsat - tain) * (Math.Exp(-bgx / macpa) - 1.0#)
                    CAirProp.humid(tsurf2, tsurf2, 101325.0, humsat, humaux)
                    tsav = alpha * tsurf1 + (1.0 - alpha) * tsurf2
                    ' The surface temperature is the length-weighted mean of the liquid and
                    ' two-phase parts.
                    humout = humin
                End If

            ElseIf xin > 0.000001 And xin < 0.999999 Then
' Also reached by the jump from the dry liquid branch.
DryTwoPhase:
                If xout <= xin Then xout = xin + (1.0# - xin) * 0.1     'least quality increase to 10%

                mdlMain.CurRef.hr_evap_tp(ipipe, pnbx, gr, di, xin, xout, hr)
                hr1 = fhr * hr
                cd = 1.0# / (1.0 / hr1 / Ar + rcon + 1.0 / ha / At / eta0)
                bbx = cd

                ' q1 is the heat needed to finish evaporation, mr*hfg*(1-xin). The 2-PHASE -> GAS
                ' branch below reuses it as its two-phase heat.
                q1 = mr * mdlMain.CurRef.enrfg(tsat) * (1.0 - xin)
                ' Dividing by the dry capacity of the whole segment gives the length fraction
                ' needed to reach saturated vapor.
                alpha = q1 / macpa / (tain - tsat) / (1.0 - Math.Exp(-bbx / macpa))

                If alpha >= 1.0 Or alpha < 0.0 Then
                    stra = stra & "2-PHASE -> 2-PHASE: "

                    ' The whole segment stays two-phase. The outlet enthalpy is then clamped as in
                    ' the wet case, and q is recomputed on a clamp.
                    qnew = macpa * (tain - tsat) * (1.0 - Math.Exp(-bbx / macpa))
                    enrout = enrin + qnew / mr

                    If enrout > mdlMain.CurRef.enrg(tsat, pnbx) Then
                        enrout = mdlMain.CurRef.enrg(tsat, pnbx)
                        qnew = mr * (enrout - enrin)
                    ElseIf enrout < mdlMain.CurRef.enrPF(pnbx) Then
                        enrout = mdlMain.CurRef.enrPF(pnbx)
                        qnew = mr * (enrout - enrin)
                    End If

                    ErrValue = Math.Abs(qnew - q)
                    If ErrValue >= 0.05 Then i += 1
                    q = qnew

                    xout = 1.0 + (enrout - mdlMain.CurRef.enrg(tsat, pnbx)) / mdlMain.CurRef.enrfg(tsat)
                    trout = tsat

                    mdlMain.CurRef.dPr_tp(tsat, pnbx, gr, di, w, xin, xout, dp1)
                    mdlMain.CurRef.dPr_ubend_tp(tsat, pnbx, gr, di, st, xout, dp2)     ' Get the u-bend pressure drop
                    If Not IsUbend Then dp2 = 0.0
                    dp3 = Math.Min(dp1 + dp2, 15000.0)
                    prout = prin - fpdr * dp3

                    ' Surface temperature from tsat plus the film drop, weighted by the
                    ' air-to-refrigerant temperature difference.
                    tsav = tsat + macpa / hr1 / Ar * (tsat - tain) * (Math.Exp(-bbx / macpa) - 1.0#)
                    humout = humin

                Else
                    If alpha < 1.0 Then
                        stra = stra & "2-PHASE -> GAS: "

                        mdlMain.CurRef.hr_sp(trin1, pnbx, gr, di, 2, hr)
                        hr2 = fhr * hr
                        cm = mr * mdlMain.CurRef.cpgr(trin1, pnbx)
                        cd = 1.0# / (1.0 / hr2 / Ar + rcon + 1.0 / ha / At / eta0)
                        bgx = cd

                        ' Superheat over 1-alpha starting at tsat; q2 is then the sensible gain
                        ' above tsat.
                        trout = tain + (tsat - tain) * Math.Exp(macpa * (1.0 - alpha) / cm * (Math.Exp(-bgx / macpa) - 1.0#))
                        q2 = cm * (trout - tsat)

                        qnew = q1 + q2
                        ErrValue = Math.Abs(qnew - q)
                        If ErrValue >= 0.05 Then i += 1
                        q = qnew

                        enrout = enrin + q / mr
                        xout = 1.0#

                        mdlMain.CurRef.dPr_tp(tsat, pnbx, gr, di, w * alpha, xin, xout, dp1)
                        mdlMain.CurRef.dPr_sp(trin1, pnbx, gr, di, w * (1.0# - alpha), 2, dp2)
                        mdlMain.CurRef.dPr_ubend_sp(trin1, pnbx, gr, di, st, 2, dp3)     ' Get the u-bend pressure drop
                        If Not IsUbend Then dp3 = 0.0
                        dpsum = Math.Min(dp1 + dp2 + dp3, 15000.0)
                        prout = prin - fpdr * dpsum
                        mdlMain.CurRef.PHTX(prout, enrout, trout, xout)

                        ' The two-phase part uses hr1 and the gas part hr2; tsav is their
                        ' length-weighted mean.
                        tsurf1 = tsat + macpa / hr1 / Ar * (tsat - tain) * (Math.Exp(-bbx / macpa) - 1.0#)
                        tz = tain + cm / macpa / (1.0 - alpha) / (Math.Exp(-bgx / macpa) - 1.0#) * (tsat - tain) * (Math.Exp(macpa * (1.0 - alpha) / cm * (Math.Exp(-bgx / macpa) - 1.0#)) - 1.0#)
                        tsurf2 = tz + macpa / hr2 / Ar * (tz - tain) * (Math.Exp(-bgx / macpa) - 1.0#)
                        tsav = alpha * tsurf1 + (1.0 - alpha) * tsurf2
                        humout = humin
                    End If
                End If

            ElseIf xin >= 0.999999 Then
                'All gas region
                stra = stra & "GAS -> GAS: "
                ' Inlet already vapor: single-phase gas over the whole segment, with the dry
                ' effectiveness form.
                mdlMain.CurRef.hr_sp(trin1, pnbx, gr, di, 2, hr)
                hr1 = fhr * hr
                cm = mr * mdlMain.CurRef.cpgr(trin1, pnbx)
                cd = 1.0# / (1.0 / hr1 / Ar + rcon + 1.0 / ha / At / eta0)
                bbx = cd

                trout = tain + (trin - tain) * Math.Exp(macpa / cm * (Math.Exp(-bbx / macpa) - 1.0#))

                qnew = cm * (trout - trin)
                ErrValue = Math.Abs(qnew - q)
                If ErrValue >= 0.05 Then i += 1
                q = qnew

                enrout = enrin + q / mr
                xout = 1.0#

                mdlMain.CurRef.dPr_sp(trin1, pnbx, gr, di, w, 2, dp1)
                mdlMain.CurRef.dPr_ubend_sp(trin1, pnbx, gr, di, st, 2, dp2)     ' Get the u-bend pressure drop
                If Not IsUbend Then dp2 = 0.0
                dp3 = Math.Min(dp1 + dp2, 15000.0)
                prout = prin - fpdr * dp3
                mdlMain.CurRef.PHTX(prout, enrout, trout, xout)

                tz = tain + cm / macpa / (Math.Exp(-bbx / macpa) - 1.0#) * (trin - tain) * (Math.Exp(macpa / cm * (Math.Exp(-bbx / macpa) - 1.0#)) - 1.0#)
                tsav = tz + macpa / hr1 / Ar * (tz - tain) * (Math.Exp(-bbx / macpa) - 1.0#)
                ' Dry gas branch: humidity unchanged.
                humout = humin
            End If
        End If

        ' An outlet pressure floor of 100000 Pa applies to every branch before the air balance.
        If prout < 100000.0 Then prout = 100000.0

        'Latent heat of the condensed water
        CAirProp.h2osthif(talat, hliq)
        ' Water properties at the mean air temperature; hfgw = vapor enthalpy minus liquid
        ' enthalpy, the heat per kg of condensed moisture.
        CAirProp.h2ostp(talat, psat)
        CAirProp.h2ohg(talat, psat, hvap)
        hfgw = hvap - hliq

        ' qlat is zero or positive, since every branch keeps humout at or below humin. Only the
        ' sensible part q-qlat changes the air temperature: q 1.0, qlat 0.3 and macpa 0.2 give
        ' taout = tain-3.5.
        qlat = ma * hfgw * (humin - humout)
        taout = tain - (q - qlat) / macpa

        ' humtmp is a fourth-degree polynomial in taout/100, used as the saturation limit for the
        ' outlet air.
        pog = taout / 100.0#    'Drybulb Temperature
        humtmp = 0.6433635503 * pog ^ 4 - 7.04626894 * pog ^ 3 + 29.0620451 * pog ^ 2 - 53.46856117 * pog + 37.00666904
        'the approached saturation humidity

        If humout > humtmp Then
            ' When humout is above that limit it is pulled down to it. qlat then grows, and q is
            ' rebuilt as qlat plus the unchanged sensible term, so taout stays as computed. enrout
            ' and the outlet state then follow from the new q.
            humout = humtmp
            qlat = ma * hfgw * (humin - humout)
            q = qlat + macpa * (tain - taout)
            enrout = enrin + q / mr
            mdlMain.CurRef.PHTX(prout, enrout, trout, xout)
        End If

        ' NaN in any in or out value logs one error tagged with the branch label in stra; the
        ' return value is not affected.
        errcnt = 0
        If Double.IsNaN(trin) Then errcnt += 1
        If Double.IsNaN(trout) Then errcnt += 1
        If Double.IsNaN(prin) Then errcnt += 1
        If Double.IsNaN(prout) Then errcnt += 1
        If Double.IsNaN(xin) Then errcnt += 1
        If Double.IsNaN(xout) Then errcnt += 1
        If Double.IsNaN(q) Then errcnt += 1
        If Double.IsNaN(enrin) Then errcnt += 1
        If Double.IsNaN(enrout) Then errcnt += 1
        If Double.IsNaN(humin) Then errcnt += 1
        If Double.IsNaN(humout) Then errcnt += 1

        If errcnt > 0 Then
            mdlMain.SimErr.AddErr("Evap: " + stra, Me)
        End If

        Return i
    End Function

    ''' <summary>
    ''' Water-coil segment with the same wet/dry test, air-side coefficient and humidity treatment
    ''' as iEvapCalc. The inside fluid is single-phase water with its own film coefficient, so there
    ''' are no phase branches, no pressure drop and no quality update.
    ''' </summary>
    Private Function iEvapWCalc(ByVal IsUbend As Boolean) As Integer
        'Evaporator calculation of one tube segment with water (single phase) inside
        Dim e, f, cpa, cpw, muw, kw, vapfg, reb, prt, hrw, h2, hliq, hvap, hfgw, psat As Double
        Dim humsat, humaux, je, kair, mua, tsatv, mfin, macpa, cm, atp, eta0, ha As Double
        Dim tgz, tez, tz, humtmp, humav, humxin, pog, prndtl, rei, talat, trin1 As Double
        Dim cd, rhtmp, qnew As Double
        Dim i, nrow, errcnt As Integer
        Dim stra As String

        stra = ""
        i = 0

        ' trin1 holds the inlet temperature for the water property calls.
        trin1 = trin

        'Air side properties
        '-----------------------
        humxin = humin / (1.0 + humin)
        CAirProp.airtdew(tain, 101325.0, humin, tsatv)

        ' Air property averages use the previous outlet values, as in iEvapCalc.
        talat = (tain + taout) / 2.0
        humav = (humin + humout) / 2.0

        CAirProp.mairh(tain, humin, h2)
        h2 = h2 / (1.0 + humin)

        CAirProp.maircp(humav, cpa)
        cpa = cpa / (1.0 + humav)
        macpa = ma * cpa

        '     find the air film coefficient
        CAirProp.mairmu(talat, 101325.0, humav, mua)
        ' Air Reynolds number on dh and the free-flow area Amin.
        rei = ma * dh / mua / Amin
        nrow = Math.Min(nr, 3)
        je = 0
        mdlCorr.ja_evap(nrow, ifin, iwet, fp, rei, je)
        CAirProp.mairk(talat, 101325.0, humav, kair)
        prndtl = mua * cpa / kair

        '     compute the heat transfer coefficient
        ha = je / prndtl ^ 0.6666667 / Amin * ma * cpa

        ' Floor of 70 before fha, as in iEvapCalc.
        If ha < 70 Then ha = 70

        ha = fha * ha

        'Properties of water
        CAirProp.h2ostvif(trin1, vapfg)
        ' Water properties are taken at the segment inlet temperature.
        CAirProp.h2ocpif(trin1, cpw)
        CAirProp.h2omuf(trin1, muw)
        CAirProp.h2okf(trin1, kw)

        ' Uses the same mass flux gr that the refrigerant routines use.
        reb = gr * di / muw        'Reynolds number
        prt = muw * cpw / kw       'Prandtl number

        'Water side heat transfer coefficient
        If ifin <= 3 Then
            ' Piecewise correlation, switching at reb 20964 for fin codes 1 to 3 and at 15581 for
            ' other codes, with fhr already applied. Example: fin code 2 with reb 25000 uses
            ' 0.0376*reb^0.81.
            If reb < 20964 Then
                hrw = fhr * 0.00172 * reb ^ 1.12 * prt ^ 0.3 * kw / di
            Else
                hrw = fhr * 0.0376 * reb ^ 0.81 * prt ^ 0.3 * kw / di
            End If
        Else
            If reb < 15581 Then
                hrw = fhr * 0.00211 * reb ^ 1.11 * prt ^ 0.3 * kw / di
            Else
                hrw = fhr * 0.0382 * reb ^ 0.81 * prt ^ 0.3 * kw / di
            End If
        End If

        ' Wet when the previous surface temperature is at or below the inlet dew point; e and f
        ' come from the same interval lookup as iEvapCalc.
        If tsav <= tsatv Then                   'Wet Case
            stra = "WET CASE: "

            For k As Integer = 2 To 6
                If tsav < cot(k) Then
                    e = co1(k - 1)
                    f = co2(k - 1)
                    Exit For
                End If
                If k = 6 Then 'over range
                    e = co1(k)
                    f = co2(k)
                End If
            Next

            mfin = Math.Sqrt(2.0 * ha * e / kf / tf / cpa)
            atp = Math.Tanh(mfin * dof * phi / 2.0) / (mfin * dof * phi / 2.0)
            eta0 = 1.0 - Afin / At * (1.0 - atp)

            ' Water capacity rate; the enthalpy change then follows as q/mr.
            cm = mr * cpw
            ' Same series conductance as the wet refrigerant case, with hrw in place of hr.
            cd = 1.0 / (e / hrw / Ar + e * rcon + cpa / ha / At / eta0)

            stra = stra & "LIQUID -> LIQUID: "
            ' Exponential approach of e*trout+f toward h2, converted back to a temperature on the
            ' next line.
            trout = h2 + (e * trin + f - h2) * Math.Exp(e * ma / cm * (Math.Exp(-cd / ma) - 1.0))
            trout = (trout - f) / e

            qnew = cm * (trout - trin)
            ErrValue = Math.Abs(qnew - q)
            ' Convergence on the heat rate, with the same 0.05 limit as iEvapCalc.
            If ErrValue >= 0.05 Then i += 1
            q = qnew

            enrout = enrin + q / mr

            tgz = h2 + cm / e / ma / (Math.Exp(-cd / ma) - 1.0#) * (e * trin + f - h2) * (Math.Exp(e * ma / cm * (Math.Exp(-cd / ma) - 1.0#)) - 1.0#)
            tez = tgz + e * ma * (1.0 / hrw / Ar + rcon) * (tgz - h2) * (Math.Exp(-cd / ma) - 1.0#)
            ' Mean wall temperature from the mean water-side value plus the film and contact drop.
            tsav = (tez - f) / e

            CAirProp.humid(tsav, tsav, 101325.0, humsat, humaux)
            rhtmp = humsat / (1.0 + humsat)

            humout = rhtmp + (humxin - rhtmp) * Math.Exp(-ha * (At - Afin * (1.0 - atp)) / macpa)
            humout = humout / (1.0 - humout)

            ' The air is never allowed to gain moisture.
            If humout > humin Then humout = humin

        Else
            'Dry Case
            '          *************************************
            stra = "DRY CASE: "

            mfin = Math.Sqrt(2.0 * ha / kf / tf)
            atp = Math.Tanh(mfin * dof * phi / 2.0) / (mfin * dof * phi / 2.0)
            eta0 = 1.0 - Afin / At * (1.0 - atp)

            ' Dry case: the same conductance without the e scaling; humidity stays at the inlet
            ' value.
            cm = mr * cpw
            cd = 1.0 / (1.0 / hrw / Ar + rcon + 1.0 / ha / At / eta0)

            stra = stra & "LIQUID -> LIQUID: "
            ' Effectiveness form toward the air inlet temperature, as in the dry refrigerant
            ' branches.
            trout = tain + (trin - tain) * Math.Exp(macpa / cm * (Math.Exp(-cd / macpa) - 1.0#))

            qnew = cm * (trout - trin)
            ErrValue = Math.Abs(qnew - q)
            If ErrValue >= 0.05 Then i += 1
            q = qnew

            enrout = enrin + q / mr

            tz = tain + cm / macpa / (Math.Exp(-cd / macpa) - 1.0#) * (trin - tain) * (Math.Exp(macpa / cm * (Math.Exp(-cd / macpa) - 1.0#)) - 1.0#)
            ' Mean wall temperature from the mean water temperature and the film drop 1/(hrw*Ar).
            tsav = tz + macpa / hrw / Ar * (tz - tain) * (Math.Exp(-cd / macpa) - 1.0#)
            'Update the humidity ratio
            humout = humin
        End If

        'Latent heat of the condensed water
        CAirProp.h2osthif(talat, hliq)
        CAirProp.h2ostp(talat, psat)
        CAirProp.h2ohg(talat, psat, hvap)
        hfgw = hvap - hliq

        ' Same air balance as iEvapCalc: only the sensible part q-qlat changes the air
        ' temperature.
        qlat = ma * hfgw * (humin - humout)
        taout = tain - (q - qlat) / macpa

        pog = taout / 100.0#    'Drybulb Temperature
        humtmp = 0.6433635503 * pog ^ 4 - 7.04626894 * pog ^ 3 + 29.0620451 * pog ^ 2 - 53.46856117 * pog + 37.00666904
        'the approached saturation humidity

        If humout > humtmp Then
            humout = humtmp
            qlat = ma * hfgw * (humin - humout)
            ' Same rebalance as in iEvapCalc. enrout follows from the new q.
            q = qlat + macpa * (tain - taout)
            enrout = enrin + q / mr
            mdlMain.CurRef.PHTX(prout, enrout, trout, xout)
        End If

        ' NaN in any checked value logs one error with the branch label; the return value is not
        ' affected.
        errcnt = 0
        If Double.IsNaN(trin) Then errcnt += 1
        If Double.IsNaN(trout) Then errcnt += 1
        If Double.IsNaN(q) Then errcnt += 1
        If Double.IsNaN(enrin) Then errcnt += 1
        If Double.IsNaN(enrout) Then errcnt += 1
        If Double.IsNaN(humin) Then errcnt += 1
        If Double.IsNaN(humout) Then errcnt += 1

        If errcnt > 0 Then
            mdlMain.SimErr.AddErr("Evap: " + stra, Me)
        End If

        Return i
    End Function


    ''' <summary>
    ''' Solves one condenser segment: the refrigerant heats the air, with no moisture change, with
    ''' branches by inlet quality and alpha as the length fraction before a phase boundary. q is
    ''' positive when the refrigerant gives heat to the air. Convergence is judged on trout or xout
    ''' depending on the branch, not on q.
    ''' </summary>
    Private Function iCondCalc(ByVal IsUbend As Boolean) As Integer
        'Heat exchanger condensing calculated routine
        Dim tav, cpa, armcpa, mua, kair, rei, je, prndtl, ha, mfin, atp, eta0 As Double
        Dim hr, cm, cd, bgx, tnew, xnew, tsat, tin, pin, q2, dp1, dp2, dpsum As Double
        Dim i, errcnt As Integer
        Dim stra As String

        stra = ""

        i = 0               'iter Variable

        ' tav averages the inlet air with the previous outlet guess for the viscosity and
        ' conductivity calls.
        tav = 0.5 * (tain + taout)
        ' Air properties use the tube-level inlet humidity humin0 rather than the segment
        ' humidity.
        CAirProp.maircp(humin0, cpa)
        ' Multiplying by humx divides cpa by 1+humin0.
        cpa = cpa * humx
        armcpa = ma * cpa

        ' Keeps the outlet pressure guess from exceeding the inlet pressure.
        prout = Math.Min(prin, prout)

        '     find the air film coefficient
        CAirProp.mairmu(tav, 101325.0, humin0, mua)
        rei = ma * dh / mua / Amin
        je = 0
        ' jrow, derived in the X setter, is the row number passed to the condenser j-factor
        ' correlation.
        mdlCorr.ja_cond(jrow, ifin, iwet, fp, rei, je)
        CAirProp.mairk(tav, 101325.0, humin0, kair)
        prndtl = mua * cpa / kair

        '     compute the heat transfer coefficient
        ha = fha * je / prndtl ^ 0.6666667 / Amin * armcpa

        ' Here fha is applied before the floor, so ha is at least 70 whatever fha is, unlike the
        ' evaporator routines.
        If ha < 70 Then ha = 70

        ' Dry fin efficiency, as in the evaporator dry case.
        mfin = Math.Sqrt(2.0 * ha / kf / tf)
        atp = Math.Tanh(0.5 * mfin * dof * phi) / (0.5 * mfin * dof * phi)
        eta0 = 1.0 - Afin / At * (1.0 - atp)

        ' Subcooled liquid at the inlet: the whole segment is single-phase liquid.
        If xin <= 0.000001 Then
            stra = "LIQUID -> LIQUID: "
            mdlMain.CurRef.hr_sp(trin, prin, gr, di, 1, hr)
            hr = fhr * hr
            cm = mr * mdlMain.CurRef.cpfr(trin)
            ' Series conductance of refrigerant film, contact and air side.
            cd = 1.0 / (1.0 / hr / Ar + rcon + 1.0 / ha / At / eta0)

            ' The liquid cools toward tain with the same effectiveness form as the evaporator dry
            ' case.
            tnew = tain + (trin - tain) * Math.Exp(armcpa / cm * (Math.Exp(-cd / armcpa) - 1.0))
            ' Convergence is judged on the change of trout, 0.05 or more.
            If Math.Abs(tnew - trout) >= 0.05 Then i += 1
            trout = tnew
            ' q is positive when the refrigerant cools.
            q = cm * (trin - trout)

            ' Straight drop capped at 15000 Pa, u-bend drop at the reduced pressure, sum capped
            ' again, then scaled by fpdr.
            mdlMain.CurRef.dPr_sp(trin, prin, gr, di, w, 1, dp1)
            dp1 = Math.Min(dp1, 15000.0)
            mdlMain.CurRef.dPr_ubend_sp(trout, prin - fpdr * dp1, gr, di, st, 1, dp2)     ' Get the u-bend pressure drop
            If Not IsUbend Then dp2 = 0.0
            dpsum = Math.Min(dp1 + dp2, 15000.0)
            prout = prin - fpdr * dpsum

            ' Outlet enthalpy comes from the liquid property at trout, not from q.
            enrout = mdlMain.CurRef.enrTF(trout)
            xout = 0.0#

        ElseIf xin > 0.000001 And xin < 0.999999 Then
            ' First estimate of the two-phase coefficient with outlet quality 0, used only to find
            ' alpha.
            mdlMain.CurRef.hr_cond_tp(ipipe, prin, gr, di, xin, 0.0, hr)
            hr = fhr * hr
            cd = 1.0 / (1.0 / hr / Ar + rcon + 1.0 / ha / At / eta0)
            tsat = mdlMain.CurRef.STT(prout, xin)

            pin = prin
            ' alpha is the heat needed to reach saturated liquid, mr*(enrin - PHF), over what the
            ' whole segment can reject with the refrigerant at trin. A value of 1 or more, or a
            ' negative one, keeps the segment two-phase.
            alpha = mr / armcpa * (enrin - mdlMain.CurRef.PHF(pin)) / (trin - tain) / (1.0 - Math.Exp(-cd / armcpa))

            ' The whole segment stays two-phase.
            If alpha >= 1.0 Or alpha < 0.0 Then
                stra = "2-PHASE -> 2-PHASE: "
                ' The outlet quality guess must be below xin; xin 0.5 with a guess of 0.6 becomes
                ' 0.45.
                If xout >= xin Then xout = 0.9 * xin

                mdlMain.CurRef.hr_cond_tp(ipipe, prin, gr, di, xin, xout, hr)
                hr = fhr * hr
                cd = 1.0 / (1.0 / hr / Ar + rcon + 1.0 / ha / At / eta0)
                ' q treats the refrigerant as staying at trin along the whole segment.
                q = armcpa * (trin - tain) * (1.0 - Math.Exp(-cd / armcpa))

                mdlMain.CurRef.dPr_tp(trin, prin, gr, di, w, xin, xout, dp1)
                dp1 = Math.Min(dp1, 15000.0)
                mdlMain.CurRef.dPr_ubend_tp(trin, prin - fpdr * dp1, gr, di, st, xout, dp2)     ' Get the u-bend pressure drop
                If Not IsUbend Then dp2 = 0.0
                dpsum = Math.Min(dp1 + dp2, 15000.0)
                prout = prin - fpdr * dpsum

                ' Enthalpy falls by q/mr. PHTX gives the resulting quality, and a change of 0.0001
                ' or more from the previous guess counts as unconverged.
                enrout = enrin - q / mr
                mdlMain.CurRef.PHTX(prout, enrout, trout, xnew)
                If Math.Abs(xnew - xout) >= 0.0001 Then i += 1
                xout = xnew

            Else
                ' Condensation ends inside the segment; subcooled liquid fills the remaining
                ' 1-alpha.
                stra = "2-PHASE -> LIQUID: "
                ' The drop over the condensing length alpha*w comes first; the subcooled part then
                ' starts from that pressure and the saturated-liquid tsat there.
                mdlMain.CurRef.dPr_tp(trin, prin, gr, di, alpha * w, xin, 0.0, dp1)
                dp1 = Math.Min(dp1, 15000.0)
                prout = prin - fpdr * dp1

                ' tsat is recomputed at the reduced pressure with quality 0.
                tsat = mdlMain.CurRef.STT(prout, 0.0)
                mdlMain.CurRef.hr_sp(tsat, prout, gr, di, 1, hr)
                hr = fhr * hr
                cm = mr * mdlMain.CurRef.cpfr(tsat)
                cd = 1.0 / (1.0 / hr / Ar + rcon + 1.0 / ha / At / eta0)

                ' Subcooling over 1-alpha of the length, starting at tsat.
                tnew = tain + (tsat - tain) * Math.Exp(armcpa * (1.0 - alpha) / cm * (Math.Exp(-cd / armcpa) - 1.0))
                If Math.Abs(tnew - trout) >= 0.05 Then i += 1
                trout = tnew

                mdlMain.CurRef.dPr_sp(tsat, prout, gr, di, w * (1.0 - alpha), 1, dp1)
                dp1 = Math.Min(dp1, 15000.0)
                mdlMain.CurRef.dPr_ubend_sp(tsat, prout - fpdr * dp1, gr, di, st, 1, dp2)     ' Get the u-bend pressure drop
                If Not IsUbend Then dp2 = 0.0
                dpsum = Math.Min(dp1 + dp2, 15000.0)
                ' prout already holds the first drop, so this subtracts the second. Each part is
                ' capped separately at 15000 Pa before fpdr.
                prout = prout - fpdr * dpsum

                enrout = mdlMain.CurRef.enrTF(trout)
                ' q comes from the enthalpy difference, which includes the condensing heat.
                q = mr * (enrin - enrout)
                xout = 0.0#
            End If

        ElseIf xin >= 0.999999 Then
            ' Superheated vapor at the inlet.
            mdlMain.CurRef.hr_sp(trin, prin, gr, di, 2, hr)
            hr = fhr * hr
            cm = mr * mdlMain.CurRef.cpgr(trin, prin)
            cd = 1.0 / (1.0 / hr / Ar + rcon + 1.0 / ha / At / eta0)
            bgx = cd

            pin = prin
            ' Saturated vapor temperature at the inlet pressure, where desuperheating would end.
            tsat = mdlMain.CurRef.STT(pin, 1.0)
            ' At or below the air inlet temperature the log below has a non-positive argument, so
            ' alpha 2 sends the segment to the all-gas branch instead.
            If tsat <= tain Then
                alpha = 2.0
            Else
                ' Length fraction for the vapor to cool from trin to tsat.
                alpha = cm / armcpa * Math.Log((tsat - tain) / (trin - tain)) / (Math.Exp(-bgx / armcpa) - 1.0)
            End If

            If alpha >= 1.0 Or alpha < 0.0 Then
                stra = "GAS -> GAS: "
                ' The vapor cools toward tain over the full length.
                tnew = tain + (trin - tain) * Math.Exp(armcpa / cm * (Math.Exp(-bgx / armcpa) - 1.0))

                tin = trin
                pin = prin
                mdlMain.CurRef.dPr_sp(tin, pin, gr, di, w, 2, dp1)
                mdlMain.CurRef.dPr_ubend_sp(tin, pin, gr, di, st, 2, dp2)     ' Get the u-bend pressure drop
                If Not IsUbend Then dp2 = 0.0
                dpsum = Math.Min(dp1 + dp2, 15000.0)
                prout = prin - fpdr * dpsum

                ' Saturated vapor temperature at the new outlet pressure.
                tsat = mdlMain.CurRef.STT(prout, 1.0)
                ' The vapor outlet is not allowed below that saturation temperature.
                If tnew < tsat Then tnew = tsat
                If Math.Abs(tnew - trout) >= 0.05 Then i += 1
                trout = tnew

                ' enrout comes from the vapor property at trout and prout, and q from the enthalpy
                ' drop.
                enrout = mdlMain.CurRef.enrg(trout, prout)
                q = mr * (enrin - enrout)
                xout = 1.0#

            Else
                stra = "GAS -> 2-PHASE: "
                ' Mean of the inlet and previous outlet temperature, used for the desuperheating
                ' pressure drop.
                tin = 0.5 * (trin + trout)
                mdlMain.CurRef.dPr_sp(tin, prin, gr, di, alpha * w, 2, dp1)
                dp1 = Math.Min(dp1, 15000.0)
                prout = prin - fpdr * dp1

                tsat = mdlMain.CurRef.STT(prout, 1.0)
                ' The outlet quality guess must stay below xin, as in the two-phase branch.
                If xout >= xin Then xout = 0.9 * xin

                mdlMain.CurRef.hr_cond_tp(ipipe, prout, gr, di, 1.0, xout, hr)
                hr = fhr * hr
                cd = 1.0 / (1.0 / hr / Ar + rcon + 1.0 / ha / At / eta0)
                bgx = cd

                ' q2 is condensation over 1-alpha at tsat; q adds the desuperheat from enrin down
                ' to the saturated vapor enthalpy.
                q2 = (1.0 - alpha) * armcpa * (tsat - tain) * (1.0 - Math.Exp(-bgx / armcpa))
                q = mr * (enrin - mdlMain.CurRef.enrg(tsat, prout)) + q2

                mdlMain.CurRef.dPr_tp(tsat, prout, gr, di, (1.0 - alpha) * w, 1.0, xout, dp1)
                dp1 = Math.Min(dp1, 15000.0)
                mdlMain.CurRef.dPr_ubend_tp(tsat, prout - fpdr * dp1, gr, di, st, xout, dp2)     ' Get the u-bend pressure drop
                If Not IsUbend Then dp2 = 0.0
                dpsum = Math.Min(dp1 + dp2, 15000.0)
                ' As in the two-phase-to-liquid branch, the second drop is subtracted from a prout
                ' that already holds the first.
                prout = prout - fpdr * dpsum

                enrout = enrin - q / mr
                mdlMain.CurRef.PHTX(prout, enrout, trout, xnew)
                If Math.Abs(xnew - xout) >= 0.0001 Then i += 1
                xout = xnew

                ' Logs an error entry when the computed quality exceeds 1; the values are kept as
                ' they are.
                If xout > 1.0 Then mdlMain.SimErr.AddErr("건도가 1이상으로 계산되었음", Me)
            End If
        End If

        ' All of q heats the air, with no latent term in the condenser.
        taout = q / armcpa + tain

        ' NaN in any in or out value logs one error tagged with the branch label.
        errcnt = 0
        If Double.IsNaN(trin) Then errcnt += 1
        If Double.IsNaN(trout) Then errcnt += 1
        If Double.IsNaN(prin) Then errcnt += 1
        If Double.IsNaN(prout) Then errcnt += 1
        If Double.IsNaN(xin) Then errcnt += 1
        If Double.IsNaN(xout) Then errcnt += 1
        If Double.IsNaN(q) Then errcnt += 1
        If Double.IsNaN(enrin) Then errcnt += 1
        If Double.IsNaN(enrout) Then errcnt += 1
        If Double.IsNaN(humin) Then errcnt += 1
        If Double.IsNaN(humout) Then errcnt += 1

        If errcnt > 0 Then
            mdlMain.SimErr.AddErr("Cond: " + stra, Me)
        End If

        Return i
    End Function

    ''' <summary>
    ''' Single-phase water version of iCondCalc. It uses the same air-side coefficient and dry fin
    ''' efficiency, and the water film coefficient from the same piecewise correlations as
    ''' iEvapWCalc. One effectiveness step gives trout, and the air is heated by q. Only
    ''' temperatures and the heat rate change, and convergence is a trout change of 0.05 or more.
    ''' </summary>
    Private Function iCondWCalc(ByVal IsUbend As Boolean) As Integer
        'Heat exchanger condensing calculated routine with water (single phase) inside
        Dim tav, twav, cpa, armcpa, mua, kair, rei, je, prndtl, ha, mfin, atp, eta0 As Double
        Dim vapfg, cpw, muw, kw, reb, prt, hrw, cm, cd, tnew As Double
        Dim i, errcnt As Integer
        Dim stra As String

        stra = ""

        i = 0

        ' Air properties use humin0 and humx, as in iCondCalc.
        tav = 0.5 * (tain + taout)
        CAirProp.maircp(humin0, cpa)
        cpa = cpa * humx
        armcpa = ma * cpa

        prout = Math.Min(prin, prout)

        'find the air-side heat transfer coefficient
        CAirProp.mairmu(tav, 101325.0, humin0, mua)
        rei = ma * dh / mua / Amin
        je = 0
        mdlCorr.ja_cond(jrow, ifin, iwet, fp, rei, je)
        CAirProp.mairk(tav, 101325.0, humin0, kair)
        prndtl = mua * cpa / kair

        ' fha is applied before the floor of 70, as in iCondCalc.
        ha = fha * je / prndtl ^ 0.6666667 / Amin * armcpa

        If ha < 70 Then ha = 70

        mfin = Math.Sqrt(2.0 * ha / kf / tf)
        atp = Math.Tanh(0.5 * mfin * dof * phi) / (0.5 * mfin * dof * phi)
        eta0 = 1.0 - Afin / At * (1.0 - atp)

        ' Water properties are taken at the mean of the inlet and previous outlet temperature,
        ' unlike iEvapWCalc, which uses the inlet.
        twav = (trin + trout) * 0.5
        tav = (tain + taout) * 0.5

        'Properties of water
        CAirProp.h2ostvif(twav, vapfg)
        ' vapfg, cpw, muw and kw come from the water property routines at twav.
        CAirProp.h2ocpif(twav, cpw)
        CAirProp.h2omuf(twav, muw)
        CAirProp.h2okf(twav, kw)

        reb = gr * di / muw        'Reynolds number
        prt = muw * cpw / kw       'Prandtl number

        'Water side heat transfer coefficient
        If ifin <= 3 Then
            ' Same thresholds and coefficients as iEvapWCalc, with fhr already applied.
            If reb < 20964 Then
                hrw = fhr * 0.00172 * reb ^ 1.12 * prt ^ 0.3 * kw / di
            Else
                hrw = fhr * 0.0376 * reb ^ 0.81 * prt ^ 0.3 * kw / di
            End If
        Else
            If reb < 15581 Then
                hrw = fhr * 0.00211 * reb ^ 1.11 * prt ^ 0.3 * kw / di
            Else
                hrw = fhr * 0.0382 * reb ^ 0.81 * prt ^ 0.3 * kw / di
            End If
        End If

        ' Water capacity rate and series conductance of water film, contact and air side.
        cm = mr * cpw
        cd = 1.0 / (1.0 / hrw / Ar + rcon + 1.0 / ha / At / eta0)

        ' The water cools toward tain with the dry effectiveness form.
        tnew = tain + (trin - tain) * Math.Exp(armcpa / cm * (Math.Exp(-cd / armcpa) - 1.0))
        If Math.Abs(tnew - trout) >= 0.05 Then i += 1
        trout = tnew

        ' q is positive when the water gives heat to the air; taout rises by q/armcpa.
        q = cm * (trin - trout)
        taout = q / armcpa + tain

        ' NaN in any checked value logs one error; the return value is not affected.
        errcnt = 0
        If Double.IsNaN(trin) Then errcnt += 1
        If Double.IsNaN(trout) Then errcnt += 1
        If Double.IsNaN(q) Then errcnt += 1
        If Double.IsNaN(humin) Then errcnt += 1
        If Double.IsNaN(humout) Then errcnt += 1

        If errcnt > 0 Then
            mdlMain.SimErr.AddErr("Cond: " + stra, Me)
        End If

        Return i
    End Function

    ''' <summary>
    ''' Reads the scratch fields, which after a Calc call hold the last segment processed, so this
    ''' is that segment's drop rather than the whole tube's; EvapWCalc and CondWCalc do not load
    ''' prin or prout.
    ''' </summary>
    Public ReadOnly Property DeltaP() As Double
        Get
            DeltaP = prin - prout
        End Get
    End Property

    ''' <summary>
    ''' Maps a fin geometry code to st, sl, di, dof, hcon and ipipe. ifin is only read. A code that
    ''' matches no Case leaves every output as it was passed in.
    ''' </summary>
    Public Shared Sub CalcGeometry(ByRef ifin As Integer, ByRef st As Double, ByRef sl As Double, ByRef di As Double, ByRef dof As Double, ByRef hcon As Double, ByRef ipipe As Integer)
        ' Codes 4 to 6, 8 and 9 share tube sizes with code 7 and differ from it only in sl (0.0127
        ' against 0.0182).
        Select Case ifin
            Case 1, 2, 3
                st = 0.025
                sl = 0.02165
                di = 0.00925
                dof = 0.01007
                hcon = 7095
                ipipe = 2
            Case 4, 5, 6, 8, 9
                st = 0.021
                sl = 0.0127
                di = 0.00676
                dof = 0.00752
                hcon = 6639.6
                ipipe = 3
            Case 7
                st = 0.021
                sl = 0.0182
                di = 0.00676
                dof = 0.00752
                hcon = 6639.6
                ipipe = 3
            Case 10, 11
                st = 0.0195
                sl = 0.0112
                di = 0.00478
                dof = 0.00548
                hcon = 6336.0
                ipipe = 4
            Case 12
                st = 0.021
                sl = 0.02165
                di = 0.00769
                dof = 0.00847
                hcon = 6791.4
                ipipe = 5
        End Select
    End Sub


End Class
