Imports System.Windows.Forms

''' <summary>
''' Shared helpers for the controller library: unit conversion, range checks, a small linear solver
''' and a register dump.
''' </summary>
Module modMain
    ''' <summary>
    ''' ReadAllRegisters writes into this folder; StreamWriter throws if the folder does not exist
    ''' when it is called.
    ''' </summary>
    Public AppPath As String = System.Environment.GetFolderPath(System.Environment.SpecialFolder.CommonApplicationData) & "\" & My.Application.Info.CompanyName & "\" & "Watlow96Lib"
    Public gTimer As New CStopWatchMM
    Private Const ErrModID = "modMain: "

    Public Const TemplateMaster As String = "Watlow.mda"
    Public Const TemplateDB As String = "Watlow.mds"
    Public Const ExcludeRecordOverwrite As String = "WatlowParameters,"
    Public Const TempSettlingEventName As String = "TempCont.TemperatureSettled"

    Public Enum Decimals As Short
        none = 0
        one = 1
        two = 2
        three = 3
    End Enum

    ''' <summary>
    ''' Each value is a distinct power of two, so several can be combined with Or and tested with
    ''' And.
    ''' </summary>
    Public Enum eEventInt As Integer
        eCheckHealth = 1
        eRecover = 2
        eStartStop = 4
        eConnectHead = 8
        eSetupOpenClose = 16
    End Enum

    ''' <summary>
    ''' Shows the function name, message and stack trace, with the exception's Source as the title.
    ''' </summary>
    Public Sub ExceptionHandler(ByVal ex As Exception, ByVal ErrSource As String, ByVal FuncName As String)
        gUserMsgBox("[" & FuncName & "] " & ex.Message & vbCr & ex.StackTrace & vbCr, MsgBoxStyle.OkOnly, ex.Source)
    End Sub
    Public Function gUserMsgBox(ByRef Prompt As String, Optional ByRef style As MsgBoxStyle = MsgBoxStyle.OkOnly, Optional ByRef title As String = "STTPulser") As MsgBoxResult
        Return MsgBox(Prompt, style, title)
    End Function
    ''' <summary>
    ''' VB "/" always divides in floating point, so 5 / 9 is 0.555..., not 0. Example: 212 gives
    ''' 100.
    ''' </summary>
    Public Function Celsius(ByRef Fahrenheit As Double) As Double
        Celsius = (5 / 9) * (Fahrenheit - 32)
    End Function
    ''' <summary>
    ''' Example: 100 gives 212, and -40 gives -40.
    ''' </summary>
    Public Function Fahrenheit(ByRef Celsius As Double) As Double
        Fahrenheit = (1.8 * Celsius) + 32
    End Function

    ''' <summary>
    ''' Returns False, with no message, if glb does not already hold a numeric value or ctl is not a
    ''' TextBox. glb is written only when the text is in range.
    ''' </summary>
    Public Function ValidateCtl(ByRef ctl As Control, ByRef glb As Object, ByVal minval As Double, ByVal Maxval As Double) As Boolean
        Dim min As Double
        Dim max As Double
        Try
            If Not (IsNumeric(glb)) Then
                Return False
            End If
            If Not TypeOf ctl Is TextBox Then
                Return False
            End If

            ' The bounds may be passed in either order. Example: (10, 0) gives min 0 and max 10.
            min = IIf(minval < Maxval, minval, Maxval)
            max = IIf(minval > Maxval, minval, Maxval)
            
            ' Both bounds are inclusive. Val reads only the leading number, so "12abc" is 12 and
            ' text with no leading number is 0, which is then checked like any other value.
            If Val(ctl.Text) > max Or Val(ctl.Text) < min Then
                MsgBox("Value out of range: " & min & "<= " & ctl.Text & " >= " & max, MsgBoxStyle.SystemModal)
                ' Resets the text to minval as passed, not to the sorted min.
                ctl.Text = minval
                ctl.Focus()
                Return False
            Else
                glb = Val(ctl.Text)
                Return True
            End If

        Catch ex As Exception
            ExceptionHandler(ex, ErrModID, "ValidateCtl")
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Same inclusive, order-free range check as ValidateCtl, but for a plain value and with no
    ''' control to reset.
    ''' </summary>
    Public Function Validate(ByVal value As Double, ByVal minval As Double, ByVal Maxval As Double) As Boolean
        Dim min As Double
        Dim max As Double
        Try

            min = IIf(minval < Maxval, minval, Maxval)
            max = IIf(minval > Maxval, minval, Maxval)

            If Val(value) > max Or Val(value) < min Then
                MsgBox("Value out of range: " & min & "<= " & value & " >= " & max, MsgBoxStyle.SystemModal)
                Return False
            Else
                Return True
            End If

        Catch ex As Exception
            ExceptionHandler(ex, ErrModID, "Validate")
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Arrays are used 1-based: A needs at least (N, N) and index at least N + 1 elements, and
    ''' element 0 is never touched. A is overwritten in place by L (below the diagonal, unit
    ''' diagonal implied) and U (on and above it).
    ''' </summary>
    Public Sub MATLUD(ByRef A(,) As Double, ByRef N As Short, ByRef index() As Short, ByRef d As Double)

        ' Purpose: To perform the L-U decomposition on the matrix A.  A
        '          typical application would be where a series of sets of
        '          simultaneous linear algebraic equations of the same size
        '          was to be solved.  L-U decomposition is most applicable
        '          in a situation where a series of systems of equations of
        '          the same size is to be solved.  The LU decomposition can
        '          only be done after the A matrix has been put into final
        '          form.  MATLUD is used with MATLIB in order to solve sets
        '          of simultaneous equations.

        ' MATLIB Version 8306

        ' Arguments:

        '          A      Matrix to be LU decomposed and/or solved.
        '          N      Size of A.  It must be a square.
        '          Index  Integer vector if length N.  Record of the
        '                 pivoting.
        '          D      Real variable.  It is set to +1 or -1 depending
        '                 on the number of row interchanges that took place
        '                 during the pivoting.  It is +1 for even numbers
        '                 of interchanges; -1 for odd numbers.

        ' Required Files:  None

        ' Definitions:

        '          TINY       A local real variable.  In the original program,
        '                       this variable was set to 1.0 * 10 ^ -20.  It
        '                       prevents a division by zero in case the
        '                       diagonal term in the system is zero.  This
        '                       variable should be in single precision.
        '                       Other approaches to preventing
        '                       "non-computable" errors are possible.

        '          VV         A local double precision scratch vector.  It
        '                       contains the implicit scaling of each row.
        '          I, J, K    Local counters in DO loops.
        '          TEMP       Local scratch variable.
        '          DUM        Local scratch variable.
        '          AMAX       Local scratch variable.
        '          IMAX       Local scratch variable.

        ' Method: Crout's Method with partial implicit pivoting as
        '         implemented in Forsythe, et al.

        Dim temp As Double
        Const TINY = 0.00000000000000000001 'this variable eliminates division by zero
        Dim amax As Double
        Dim dum As Double
        Dim k As Short
        Dim i As Short
        Dim j As Short
        Dim imax As Short
        ' Sized 0 To N so that rows 1 To N can be indexed directly.
        Dim VV(N) As Double

        d = 1.0#

        ' Find the implicit scaling for each row and store it
        ' in the vv(i)
        For i = 1 To N
            amax = 0.0#
            For j = 1 To N
                If Math.Abs(A(i, j)) > amax Then
                    amax = Math.Abs(A(i, j))
                End If
            Next j
            ' A row of all zeros stops the decomposition before A or index is changed; only the
            ' message box reports it.
            If amax = 0.0# Then
                gUserMsgBox("Singular Matrix.")

                Exit Sub
            End If
            ' Stores the reciprocal of the row's largest magnitude. Example: row [2, -4] gives
            ' 0.25, so pivots are compared as if every row were scaled to a largest entry of 1.
            VV(i) = 1.0# / amax
        Next i

        ' Compute L and U
        For j = 1 To N
            ' Equation 2.3.12 except for i = j 
            If (j > 1) Then
                For i = 1 To j - 1
                    temp = A(i, j)
                    If (i > 1) Then
                        For k = 1 To i - 1
                            temp = temp - (A(i, k) * A(k, j))
                        Next k
                        A(i, j) = temp
                    End If
                Next i
            End If

            ' Initialize for the search for the largest pivot element
            amax = 0.0#

            ' This is i = j of equation 2.3.12 or i+1 <= j <= n for 2.3.13
            For i = j To N
                temp = A(i, j)

                ' Equation 2.3.12 is implemented here
                If (j > 1) Then
                    For k = 1 To j - 1
                        temp = temp - A(i, k) * A(k, j)
                    Next k
                    A(i, j) = temp
                End If

                ' Is the figure of merit for the pivot better than best so far
                '       pivot                       figure of merit
                dum = VV(i) * Math.Abs(temp)
                ' ">=" means ties go to the later row. Because amax starts at 0, imax is always
                ' set, even when every candidate is 0.
                If (dum >= amax) Then
                    imax = i
                    amax = dum
                End If
            Next i  ' go on and look for other pivot elements


            ' Do we need to interchange rows
            If (j <> imax) Then
                ' Whole rows are swapped, including the L multipliers already stored, so that
                ' Matlub can replay the swaps on B in order.
                For k = 1 To N
                    dum = A(imax, k)
                    A(imax, k) = A(j, k)
                    A(j, k) = dum
                Next k
                ' Change d, the signidness of the exchanges
                d = -d
                ' Interchange the scaling factor
                VV(imax) = VV(j)
            End If
            ' Store the pivoting technique
            index(j) = imax

            ' The last line of Equation 2.3.13 is done here so that it
            ' will be available for the next iteration.
            '  A(j,j)/A(i,i)

            If (j <> N) Then
                ' A zero pivot is replaced by TINY so that the decomposition finishes; solutions
                ' for a singular system then come out very large rather than raising a division
                ' error.
                If (A(j, j) = 0) Then
                    A(j, j) = TINY
                End If
                dum = 1.0# / A(j, j)

                ' Divides the column below the pivot by it, giving the L multipliers for column j.
                For i = j + 1 To N
                    A(i, j) = A(i, j) * dum
                Next i
            End If
        Next j

        ' Take care of a possibly zero lower and right cornerstone element
        If A(N, N) = 0.0# Then A(N, N) = TINY

    End Sub
    ''' <summary>
    ''' Arrays are reference types, so even though A and B are ByVal, the caller's A is overwritten
    ''' by its LU form and B by the solution x. Both are used 1-based, from 1 To N.
    ''' </summary>
    Public Sub Matsol(ByVal A(,) As Double, ByVal B() As Double, ByRef N As Short)

        ' Purpose: This subroutine is used to solve a set of simultaneous
        '          linear algebraic equations of a specified size with a
        '          given coefficient matrix and right hand side vector.
        '          Thus, if we want to solve A x = B for x where A is a
        '          given coefficient matrix, B is a given right hand side
        '          vector then MATSOL will provide us with the answers,
        '          x.  MATSOL uses a combination of Matlib's L-U
        '          decomposition and Matlib's lower-upper back substitution
        '          routine.  You should use the L-U decomposition and lower
        '          upper back substitution routines separately only if you
        '          want to work with the L-U coefficient matrices or want
        '          to use the iterative features of the back substitution
        '          routine.  MATSOL offers the easiest solver for sets
        '          of simultaneous equations.

        ' Method:  L-U Decomposition using partial implicit pivoting
        '          Lower-Upper Back substitution as implemented in
        '          Forsythe, et al.

        ' MATLIB Version 8306

        ' Arguments:
        '          A       Coefficient matrix of the set of simultaneous
        '                    equations. This should be an N by N array. When
        '                    done, this is replaced by L-U decomposition.  It
        '                    is also the place where, after entry to MATLUB,
        '                    the L-U decomposition replaces the coefficient
        '                    matrix.

        '          B       RHS vector.  Must be vector length N.  After the
        '                    call, b contains the desired answers (solutions)
        '                    to the system of linear algebraic equation.
        '                    They are arranged according to their col in the
        '                    original equations.

        '          N       Size of the system of equations.

        ' Required routines:  MATLUD, MATLUB

        Dim d As Double
        Dim index(N) As Short

        ' Get the decomposition and reset d, which is not used here.
        MATLUD(A, N, index, d)
        ' MATLUD fills index only when it runs to the end; a singular matrix leaves it at zero.
        If index(N) = 0 Then Exit Sub

        ' Solve for the right hand side
        Matlub(A, N, index, B)


    End Sub
    
    ''' <summary>
    ''' Solves A x = B in place in B, using A and index exactly as MATLUD left them. A is only read
    ''' here, so several B vectors can be solved with one decomposition.
    ''' </summary>
    Public Sub Matlub(ByRef A(,) As Double, ByRef N As Short, ByRef index() As Short, ByRef B() As Double)

        ' Purpose:  The purpose of this subroutine is to do a lower-triangular
        '           matrix backsubstitution to provide the final solution to
        '           the set of N linear equations using the N by N a matrix
        '           and Right Hand Side b vector.  The MATLUB routine should
        '           be used in conjunction with MATLUD.

        ' MATLIB Version 8306

        '  Arguments
        '           A      Array of N by N single precision real variables,
        '                  after being transformed by LU decomposition.
        '                  This routine does not change the A matrix.
        '           N      Integer scalar, which gives the size of the system
        '                  of linear algebraic equations.
        '           INDEX  Integer vector of length N.  This conains the
        '                  record of the row interchanges performed in MATLUD.
        '           B      Real vector of length N to be transformed by this
        '                  routine.  It is returned containing the solutions
        '                  of the system.  The values are in the same col as
        '                  in the original right hand side matrix.

        '  Variables used in MATLUB:

        '          II       Non-zero value of index(i) during the
        '                      L-U decomposition.  II is used to point
        '                      to the B scalars which have been affected
        '                      by pivoting of the right hand side and B
        '                      forward-elimination.
        '          LL       Index(i).
        '          I        Scalar for the DO loops.
        '          J        Scalar for the DO loops.
        '          SUM      Intermediate sum of products.

        ' Restrictions:
        '          1)     The square matrix A must have been transformed and
        '                 stored as a square matrix containing an LU
        '                   decomposition, such as is produced by MATLUD.
        '          2)     A and INDEX may not be modified between the time
        '                   they are generated by MATLUD and used by MATLUB.

        Dim II As Short = 0
        Dim LL As Short
        Dim I As Short
        Dim J As Short
        Dim SUM As Double




        ' Forward-elimination
        For I = 1 To N
            LL = index(I)
            SUM = B(LL)
            B(LL) = B(I)
            If (II <> 0) Then
                For J = II To I - 1
                    SUM = SUM - (A(I, J) * B(J))
                Next J
            ElseIf (SUM <> 0) Then
                II = I
            End If
            B(I) = SUM
        Next I


        ' Back-substitution
        For I = N To 1 Step -1
            SUM = B(I)
            If (I < N) Then
                For J = I + 1 To N
                    SUM = SUM - (A(I, J) * B(J))
                Next J
            End If
            ' The diagonal is nonzero here whenever MATLUD ran to the end, because zero pivots
            ' were replaced by TINY.
            B(I) = SUM / A(I, I)
        Next I
    End Sub

    ''' <summary>
    ''' Writes one "address,value" line per listed register to WatlowRegisters.txt under AppPath,
    ''' replacing any earlier file.
    ''' </summary>
    Public Sub ReadAllRegisters(ByVal DeviceObj As clsWatlow)
        Dim i As Integer
        Dim value As Short
        Dim data() As String

        ' The file lists registers in this array's order, not in sorted order. Addresses 402 and
        ' 482 occur twice, so they are read and written twice.
        Dim Scratch() As UShort = {0, 2, 4, 6, 8, 10, 12, 14, 24, 26, 30, 1832, 1838, 1844, 1848, 1850, 1856, 360, 362, 364, 366, 368, 370, 372, 374, 376, 378, 380, 382, 386, 388, 390, 392, _
                                394, 398, 400, 402, 410, 414, 416, 418, 420, 432, 434, 440, 442, 444, 446, 448, 450, 452, 454, 456, 458, 460, 462, 466, 468, 470, 472, _
                                474, 478, 480, 482, 490, 494, 496, 498, 500, 512, 514, 880, 882, 884, 886, 888, 890, 892, 894, 896, 898, 900, 910, 912, 914, 916, 918, _
                                920, 922, 924, 926, 928, 930, 940, 942, 944, 946, 948, 950, 952, 954, 956, 958, 960, 970, 972, 974, 976, 978, 980, 982, 984, 986, 988, _
                                990, 1000, 1002, 1004, 1006, 1008, 1010, 1012, 1014, 1016, 1018, 1020, 1030, 1032, 1034, 1036, 1038, 1040, 1042, 1044, 1046, 1048, 1050, _
                                1060, 1062, 1064, 1066, 1068, 1070, 1072, 1074, 1076, 1078, 1080, 1090, 1092, 1094, 1096, 1098, 1100, 1102, 1104, 1106, 1108, 1110, 2160, _
                                2162, 2164, 2166, 2168, 2170, 2172, 2174, 2176, 2178, 2180, 2182, 2184, 2186, 2188, 2190, 2192, 2196, 2198, 2200, 2202, 2204, 2206, 2208, _
                                2212, 2240, 2242, 2244, 2246, 2248, 2250, 2252, 2254, 2256, 2258, 2260, 2262, 2264, 2266, 2268, 2270, 2272, 2276, 2278, 2284, 2286, 2288, _
                                2292, 1880, 1882, 1884, 1886, 1894, 1896, 1898, 1890, 1900, 1904, 1892, 1902, 1906, 1910, 1916, 1918, 1920, 1932, 402, 1908, 1912, 1914, _
                                1888, 1922, 1924, 1926, 1928, 1930, 1934, 1950, 1952, 1954, 1956, 1964, 1966, 1968, 1960, 1970, 1974, 1962, 1972, 1976, 1980, 1986, 1988, _
                                1990, 2002, 482, 1978, 1982, 1984, 1958, 1992, 1994, 1996, 1998, 2000, 2004, 1480, 1482, 1484, 1486, 1488, 1490, 1492, 1494, 1496, 1498, _
                                1500, 1502, 1504, 1506, 1508, 1510, 1512, 1514, 1516, 1518, 1520, 1524, 1526, 1530, 1532, 1534, 1536, 1538, 1540, 1542, 1544, 1546, 1548, _
                                1550, 1552, 1554, 1556, 1558, 1560, 1562, 1564, 1566, 1568, 1570, 1574, 1576, 1580, 1582, 1584, 1586, 1588, 1590, 1592, 1594, 1596, 1598, _
                                1600, 1602, 1604, 1606, 1608, 1610, 1612, 1614, 1616, 1618, 1620, 1624, 1626, 1630, 1632, 1634, 1636, 1638, 1640, 1642, 1644, 1646, 1648, _
                                1650, 1652, 1654, 1656, 1658, 1660, 1662, 1664, 1666, 1668, 1670, 1674, 1676, 1320, 1322, 1324, 1326, 1328, 1330, 1340, 1342, 1344, 1346, _
                                1348, 1350, 1360, 1362, 1364, 1366, 1368, 1370, 1380, 1382, 1384, 1386, 1388, 1390, 1400, 1402, 1404, 1406, 1408, 1410, 1420, 1422, 1424, _
                                1426, 1428, 1430, 1440, 1442, 1444, 1446, 1448, 1450, 1460, 1462, 1464, 1466, 1468, 1470, 680, 682, 684, 686, 688, 690, 692, 694, 696, 698, _
                                1120, 1122, 1124, 1126, 1128, 1130, 1132, 1134, 1136, 1138, 1140, 1142, 1156, 1158, 1160, 1162, 5020, 2480, 2484, 2486, 2482, 2492, 2488, _
                                2490, 2494, 2500, 2504, 2506, 2502, 2512, 2508, 2510, 2514, 720, 722, 724, 726, 728, 730, 732, 736, 738, 740, 742, 744, 746, 750, 754, _
                                800, 802, 804, 806, 808, 810, 812, 816, 818, 820, 822, 824, 826, 834, 874, 40, 42, 44, 46, 48, 50, 52, 54, 56, 58, 60, 62, 64, 66, 68, _
                                70, 72, 74, 76, 78, 80, 82, 84, 86, 88, 90, 92, 94, 96, 98, 100, 102, 104, 106, 108, 110, 112, 114, 116, 118, 200, 202, 204, 206, 208, _
                                210, 212, 214, 216, 218, 220, 222, 224, 226, 228, 230, 232, 234, 236, 238, 240, 242, 244, 246, 248, 250, 252, 254, 256, 258, 260, 262, _
                                264, 266, 268, 270, 272, 274, 276, 278, 2570, 2572, 2574, 2576, 2578, 2580, 2582, 2584, 2586, 2588, 2590, 2592, 2594, 2596, 2598, 2620, _
                                2622, 2624, 2626, 2628, 2630, 2632, 2634, 2636, 2638, 2640, 2642, 2644, 2646, 2648, 2670, 2672, 2674, 2676, 2678, 2680, 2682, 2684, 2686, _
                                2688, 2690, 2692, 2694, 2696, 2698, 2720, 2722, 2724, 2726, 2728, 2730, 2732, 2734, 2736, 2738, 2740, 2742, 2744, 2746, 2748, 2770, 2772, _
                                2774, 2776, 2778, 2780, 2782, 2784, 2786, 2788, 2790, 2792, 2794, 2796, 2798, 2820, 2822, 2824, 2826, 2828, 2830, 2832, 2834, 2836, 2838, _
                                2840, 2842, 2844, 2846, 2848, 2870, 2872, 2874, 2876, 2878, 2880, 2882, 2884, 2886, 2888, 2890, 2892, 2894, 2896, 2898, 2920, 2922, 2924, _
                                2926, 2928, 2930, 2932, 2934, 2936, 2938, 2940, 2942, 2944, 2946, 2948, 2970, 2972, 2974, 2976, 2978, 2980, 2982, 2984, 2986, 2988, 2990, _
                                2992, 2994, 2996, 2998, 3020, 3022, 3024, 3026, 3028, 3030, 3032, 3034, 3036, 3038, 3040, 3042, 3044, 3046, 3048, 3070, 3072, 3074, 3076, _
                                3078, 3080, 3082, 3084, 3086, 3088, 3090, 3092, 3094, 3096, 3098, 3120, 3122, 3124, 3126, 3128, 3130, 3132, 3134, 3136, 3138, 3140, 3142, _
                                3144, 3146, 3148, 3170, 3172, 3174, 3176, 3178, 3180, 3182, 3184, 3186, 3188, 3190, 3192, 3194, 3196, 3198, 3220, 3222, 3224, 3226, 3228, _
                                3230, 3232, 3234, 3236, 3238, 3240, 3242, 3244, 3246, 3248, 3270, 3272, 3274, 3276, 3278, 3280, 3282, 3284, 3286, 3288, 3290, 3292, 3294, _
                                3296, 3298, 3320, 3322, 3324, 3326, 3328, 3330, 3332, 3334, 3336, 3338, 3340, 3342, 3344, 3346, 3348, 3370, 3372, 3374, 3376, 3378, 3380, _
                                3382, 3384, 3386, 3388, 3390, 3392, 3394, 3396, 3398, 3420, 3422, 3424, 3426, 3428, 3430, 3432, 3434, 3436, 3438, 3440, 3442, 3444, 3446, _
                                3448, 3470, 3472, 3474, 3476, 3478, 3480, 3482, 3484, 3486, 3488, 3490, 3492, 3494, 3496, 3498, 3520, 3522, 3524, 3526, 3528, 3530, 3532, _
                                3534, 3536, 3538, 3540, 3542, 3544, 3546, 3548, 3570, 3572, 3574, 3576, 3578, 3580, 3582, 3584, 3586, 3588, 3590, 3592, 3594, 3596, 3598, _
                                3620, 3622, 3624, 3626, 3628, 3630, 3632, 3634, 3636, 3638, 3640, 3642, 3644, 3646, 3648, 3670, 3672, 3674, 3676, 3678, 3680, 3682, 3684, _
                                3686, 3688, 3690, 3692, 3694, 3696, 3698, 3720, 3722, 3724, 3726, 3728, 3730, 3732, 3734, 3736, 3738, 3740, 3742, 3744, 3746, 3748, 3770, _
                                3772, 3774, 3776, 3778, 3780, 3782, 3784, 3786, 3788, 3790, 3792, 3794, 3796, 3798, 3820, 3822, 3824, 3826, 3828, 3830, 3832, 3834, 3836, _
                                3838, 3840, 3842, 3844, 3846, 3848, 3870, 3872, 3874, 3876, 3878, 3880, 3882, 3884, 3886, 3888, 3890, 3892, 3894, 3896, 3898, 3920, 3922, _
                                3924, 3926, 3928, 3930, 3932, 3934, 3936, 3938, 3940, 3942, 3944, 3946, 3948, 3970, 3972, 3974, 3976, 3978, 3980, 3982, 3984, 3986, 3988, _
                                3990, 3992, 3994, 3996, 3998, 4020, 4022, 4024, 4026, 4028, 4030, 4032, 4034, 4036, 4038, 4040, 4042, 4044, 4046, 4048, 4070, 4072, 4074, _
                                4076, 4078, 4080, 4082, 4084, 4086, 4088, 4090, 4092, 4094, 4096, 4098, 4120, 4122, 4124, 4126, 4128, 4130, 4132, 4134, 4136, 4138, 4140, _
                                4142, 4144, 4146, 4148, 4170, 4172, 4174, 4176, 4178, 4180, 4182, 4184, 4186, 4188, 4190, 4192, 4194, 4196, 4198, 4220, 4222, 4224, 4226, _
                                4228, 4230, 4232, 4234, 4236, 4238, 4240, 4242, 4244, 4246, 4248, 4270, 4272, 4274, 4276, 4278, 4280, 4282, 4284, 4286, 4288, 4290, 4292, _
                                4294, 4296, 4298, 4320, 4322, 4324, 4326, 4328, 4330, 4332, 4334, 4336, 4338, 4340, 4342, 4344, 4346, 4348, 4370, 4372, 4374, 4376, 4378, _
                                4380, 4382, 4384, 4386, 4388, 4390, 4392, 4394, 4396, 4398, 4420, 4422, 4424, 4426, 4428, 4430, 4432, 4434, 4436, 4438, 4440, 4442, 4444, _
                                4446, 4448, 4470, 4472, 4474, 4476, 4478, 4480, 4482, 4484, 4486, 4488, 4490, 4492, 4494, 4496, 4498, 4520, 4522, 4524, 4526, 4528, 4530, _
                                4532, 4534, 4536, 4538, 4540, 4542, 4544, 4546, 4548, 2520, 2522, 2524, 2526, 2528, 2530, 2532, 2534, 2536, 2538, 2540, 2542, 2544, 2546, _
                                2548, 2562, 2564, 4570, 4572, 4574, 4576, 4582, 4584, 4586, 4588, 4590, 4592, 4594, 4596, 4598, 4600, 4602, 4604, 4612, 4614, 4616, 4618, _
                                4620, 4622, 4624, 4626, 4628, 4630, 4632, 4634, 4636, 4642, 4644, 4646, 4648, 4650, 4652, 4654, 4656, 4658, 4660, 4662, 4664}

        ' One output line per address, indexed the same as Scratch.
        ReDim data(UBound(Scratch))

        ' All reads finish before the file is opened, so an exception from a read leaves any
        ' earlier file unchanged.
        For i = 0 To UBound(Scratch)
            value = DeviceObj.modBus.ReadRegisterInt(Scratch(i))
            data(i) = Scratch(i) & "," & value
        Next i

        ' This constructor overwrites an existing file, and throws if the AppPath folder does not
        ' exist.
        Dim swMem As New System.IO.StreamWriter(AppPath & "\WatlowRegisters.txt")
        With swMem
            For i = 0 To UBound(data)
                .WriteLine(data(i))
            Next
            .Close()
            .Dispose()
        End With


    End Sub

End Module
