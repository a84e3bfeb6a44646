' Declares a Windows Forms window holding nine text boxes, two buttons and a main menu of items,
' plus a large set of numeric and string work fields and fixed-size arrays that its event code can
' share. Construction runs the base form constructor, then creates a separate Form2 instance
' through a field initializer, then builds the controls with InitializeComponent. Dispose releases
' the designer's component container before handing off to the base form.
Partial Public Class Form9
    Inherits System.Windows.Forms.Form
#Region " Windows Form Designer generated code "

    ''' <summary>
    ''' The initializer runs during each Form9 construction, right after MyBase.New and before
    ''' InitializeComponent, so every Form9 owns its own Form2 object.
    ''' </summary>
    Private form2 As New Form2
    Public Sub New()
        MyBase.New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()


        'Add any initialization after the InitializeComponent() call
    End Sub

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Managed components are released only when disposing is True, meaning Dispose was called
        ' directly and not from finalization.
        If disposing Then
            ' The container stays Nothing when the designer added no components that need
            ' disposal, so the check avoids a null reference.
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        ' The base call runs on both paths so the form's own resources are always released.
        MyBase.Dispose(disposing)
    End Sub

    ''' <summary>
    ''' WithEvents allows Handles clauses on methods to attach handlers to these controls.
    ''' </summary>
    Friend WithEvents TextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox3 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox4 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox5 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox6 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox7 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox8 As System.Windows.Forms.TextBox
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents MainMenu1 As System.Windows.Forms.MainMenu
    Friend WithEvents mnuF As System.Windows.Forms.MenuItem
    Friend WithEvents mnuFbar1 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuFI As System.Windows.Forms.MenuItem
    Friend WithEvents mnuFO As System.Windows.Forms.MenuItem
    Friend WithEvents mnuFOt As System.Windows.Forms.MenuItem
    Friend WithEvents mnuFbar2 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuFT As System.Windows.Forms.MenuItem
    Friend WithEvents mnuFP As System.Windows.Forms.MenuItem
    Friend WithEvents mnuFbar3 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuFC As System.Windows.Forms.MenuItem
    Friend WithEvents mnuFbar4 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuFS As System.Windows.Forms.MenuItem
    Friend WithEvents mnuFE As System.Windows.Forms.MenuItem
    Friend WithEvents mnuEnd1 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuEnd2 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuEnd3 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuEnd4 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuEnd5 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuFA As System.Windows.Forms.MenuItem

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents TextBox9 As System.Windows.Forms.TextBox
#End Region
    ''' <summary>
    ''' VB bounds are upper indices, so fi(7) holds eight strings, indexed 0 to 7.
    ''' </summary>
    Dim fi(7) As String
    Dim sm, ex, alpha As Single
    ''' <summary>
    ''' In a shared As clause, g1(300) becomes an Integer array of 301 elements while the other
    ''' names stay scalar Integers.
    ''' </summary>
    Dim p1, re, g1(300), cx, p2 As Integer
    Dim chart As Integer
    ''' <summary>
    ''' VB names are case-insensitive, so a lowercase use such as i or m elsewhere refers to these
    ''' same fields.
    ''' </summary>
    Dim I, J, k, l, M, n, t As Integer
    Dim nd, nh, nr, nf, mf, tf As Integer
    Dim kk, II, NA, NB, nx, mm, jj As Integer
    Dim NE, NG, NI, NJ, jn, IL, IK As Integer
    Dim LL, NK, JD, IQ, NL, JE, NZ As Integer
    Dim NM, NQ, JX, JZ, KX, NP, JK As Integer
    Dim NS, NV, NU, NY, IA, TT, JG As Integer
    Dim iE, jf, NW, JM, IG, IJ, K1, K2, K3 As Integer
    Dim K4, I1, JB, IZ, JR, IU, IV As Integer
    Dim I3, J2, J3, nnx, th, mr, la, lb, lc As Integer
    Dim lk, mw, nnn, NO, IH, JS, isalt As Integer
    Dim JC, JL, ix, IY, it, tp, MEM As Integer
    Dim TI, ja, IB, IC, I2, J1, ID, inx As Integer
    Dim IO, IP, ISx As Integer
    Dim tm(300), td(300), ty(300), IPGM(3) As Integer
    Dim nc(300), NN(1), T1(300), T2(300), T3(300) As Integer
    Dim TX(7) As Integer
    Dim pti(7), srk(7), xbr(7), xpbr(7), XXJ(7) As Single
    Dim xxl(7), xxk(7), xxr(7), xxs(7), wt(7) As Single
    ''' <summary>
    ''' Each of these holds 601 values, indexed 0 to 600.
    ''' </summary>
    Dim DA(600), WK(600) As Single
    Dim fw1(2100) As Single
    ''' <summary>
    ''' Sizes differ: dt holds 2101 values, df 2122, and DW and WD 2143 each.
    ''' </summary>
    Dim dt(2100), df(2121), DW(2142), WD(2142) As Single
    Dim gx(300) As String
    ''' <summary>
    ''' BW holds 14701 Single values, far larger than any other buffer here.
    ''' </summary>
    Dim BW(14700) As Single
    Dim lower(2100), upper(2100), offset(7), root(7) As Single
    Dim dem, emm, rundes As String
    Dim omse, ef, gamma, lowerx, upperx, currentx, currenty As Single
    Dim xr, xnn, xnnx, savedate, scs, RST, d As Single
    Dim tee, dd, antithetic, adpn, dp As String
    Dim drive, dr, fd, fp, pd, pf, pp, pw, rd, qd, adp As String
    Dim xd, qf, fw As String
    Dim msg As String
    Dim xtime1, xtime2 As Single
    ''' <summary>
    ''' Every name before the single As clause gets type Single, not only the last one.
    ''' </summary>
    Dim x, x1, x2, xx, xx1, xx2, xx3, xxxx As Single
    Dim xdt, setoverride, p, qq, resetv As Single
    Dim vold, rr, se, v, vv, vvv, ww As Single
    Dim xbar, xdf, xon, z, zi(2100), y, yy As Single
    Dim xpbar, xxrmf, xxsmf As Single
    Dim w, r, xxx, amse, st, qx, sr As Single
    Dim rs, u As Single
    Dim f, a, b, c, g, h As Single
    Dim q As String
    Dim errdet, ad, ae, fl As Single
    Dim ag, ft, gz, aa, ab, ac As Single
    Dim af, ak, an, aq, ar, ap, ao, am As Single
    Dim al, ai, ah, aj, at, au, av, aw, ax, ay, az As Single
    Dim ba, bb, bc, bd, be, bf, wi, wr, yg, sa As Single
    Dim forecasting, form2textbox3 As String
    Dim form9textbox2 As String
    Dim [file], dqq As String
    Dim ks, kd, km, ji As Integer
    Dim kn, ky, t9 As Integer
End Class
