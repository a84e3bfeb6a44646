''' <summary>
''' Holds the program's shared state as Public module fields: settings, customer details and flags
''' kept as text, chart geometry and signal values as numbers, three serial ports, a private font
''' collection and a fixed set of pre-built form instances. A Module's members are Shared and
''' reachable without qualification, so each field is one process-wide slot that any form or routine
''' can read or overwrite, and the last writer wins. No member here has code, so how the fields fit
''' together rests entirely on the order in which other code sets and reads them. Fields without
''' initializers start at their type defaults: 0 for numbers and Nothing for strings, Object and
''' Array, while the As New fields are all built once, before the module is first used.
''' </summary>
Module Module1

    ''' <summary>
    ''' In VB.NET every name in a comma list takes the type after As, so all four here are Integer
    ''' and start at 0; the same holds for each multi-name line below, such as all of tcode through
    ''' tcode5 being Double.
    ''' </summary>
    Public CallFrom, CallFromSub, LapNumber, NewInstallation As Integer
    Public ProductFont, fontname14 As String
    ''' <summary>
    ''' Typed as System.Array, so it can hold an array of any element type and rank; it is Nothing
    ''' until assigned, and its elements are reached through Array's methods or late binding rather
    ''' than typed indexing.
    ''' </summary>
    Public myArray As Array
    Public inputq As String

    ''' <summary>
    ''' These values are typed String, not Boolean, so what each one means rests on the text stored
    ''' in it; every one is Nothing until first assigned.
    ''' </summary>
    Public Corporatefont, fly, inkey, forecast, autoforecast, fixedcodeverified, custom14, badfile, printonce, phonealarm, listen, sentonce, printtime, printdate, signalcheck, window, printalarm, optimizing, plottype As String
    Public chartplan, chartplanwas, clearr, verdisplay, savetext, communications, custom, graphs, power, original, filelaunch, optimize, difference, optimizef, forecasts, casevariables, programme, somecolor, programmes As String
    Public tcode, tcode1, tcode2, tcode3, tcode4, tcode5 As Double
    Public oldfiles, datesare, starttime, startdate, datasent As String
    Public errors, confidence, days, firsttop, firsttops As Integer

    ''' <summary>
    ''' These Object fields box whatever is stored in them, such as a colour or a size; reading one
    ''' back as a specific type needs a conversion, and one never assigned is Nothing.
    ''' </summary>
    Public recustomize As Object
        Public BackColor14 As Object
        Public fontsize14 As Object
        Public FontStyle14 As Object
        Public fontUnderLine14 As Object
        Public FontStrikethru14 As Object
        Public FontForeColor14 As Object
        Public tmaximum, TMIN, TMAX, TSTEP, advanced, chartcode, fft As Integer

        Public rstotal, rsf, rsnumber, ftotal, s28, pvalue, xintvl, rsx, rsy, rrsx, rrsy, sfx, sfy, afy As Single
        Public origin, origin1, origin2, window1, window2, windowstep, casenumber, kold, con, transfer As Integer
        Public monitor, monitoring, startmonitor, cycles, printcharts As Integer

        Public printing As Single
        ''' <summary>
        ''' Each field ending in was sits beside a same-named field without it, so every chart
        ''' position and size has two separate Single slots; both copies start at 0 until written.
        ''' </summary>
        Public chartxwas, chartywas, chartfwas, charttop1was, charttop2was, chartleftwas, chartwidthwas, chartheightwas, charttop1, charttop2, chartleft, chartwidth, chartheight, chartx, charty, chartf As Single
        Public downloaded As Single

        Public updatetime As Object
        Public WinDir, WinSysDir As String

        Public launchdir, lasttime, lastdat, Interval As String
        Public returnto, Label, printout, EM, serverpath As String
        Public mode, monitortype As String

        Public signal, checklapse, heartrate, heartcount, signalsearch, tcount As Single
        Public Invalidcode, timeportread, ComPortError, verylasta As Single
        Public accept, addaccept, anyaccept As Single
        Public psize, psizep1 As Integer
        Public GroupBoxClick, timeis, timewas As Integer

        Public CorporateFontColor, CorporateBackColor, Productfontbold, Productfontitalic As Object

        Public Licensee, password, previousname As String
        Public customname As String
        Public customsocial As String
        Public customaddress As String
        Public customcare As String
        Public customtype As String
        Public customserial As String
        Public customage As String
        Public customdob As String
        Public customsex As String
        Public customautomaticphone As String
        Public customautomaticprint As String
        Public customautomaticsearch As String
        Public customnumbersearch As String
        Public customdatabaudrate As String
        Public customstandard As String

        Public customalarm As String
        Public customtimebefore As String
        Public customnosignal As String
        Public customtimebetween As String
        Public customdisplay As String
        Public customdisplayunits As String
        Public logonce As String

        Public customvariable1 As String
        Public customvariable2 As String
        Public customvariable3 As String
        Public customvariable4 As String
        Public customvariable5 As String
        Public customvariable6 As String
        Public customvariable7 As String


        ''' <summary>
        ''' Limits are kept as text, so a numeric test needs a conversion first; compared as
        ''' strings, "10" sorts before "9" and the result would be wrong for numbers.
        ''' </summary>
        Public lowerlimit1 As String
        Public lowerlimit2 As String
        Public lowerlimit3 As String
        Public lowerlimit4 As String
        Public lowerlimit5 As String
        Public lowerlimit6 As String
        Public lowerlimit7 As String

        Public upperlimit1 As String
        Public upperlimit2 As String
        Public upperlimit3 As String
        Public upperlimit4 As String
        Public upperlimit5 As String
        Public upperlimit6 As String
        Public upperlimit7 As String

        Public customwindow As String
        Public customtransform As String
        Public customprint As String

    Public startcode As String
    Public lastname As String

    Public customphoneprefixr As String
    Public customphonenumberr As String
    Public customtoemailr As String

    Public smtpp As String
    Public forwardemail As String
    Public fromaddress As String
    Public subject As String
    Public userid As String
    Public psswrd As String

    Public customphoneprefixL As String
    Public customphonenumberL As String
    Public customtoemailL As String

    Public customphoneprefixr2 As String
    Public customphonenumberr2 As String
    Public customtoemailr2 As String
    Public customphoneprefixr3 As String
    Public customphonenumberr3 As String
    Public customtoemailr3 As String
    Public customphoneprefixr4 As String
    Public customphonenumberr4 As String
    Public customtoemailr4 As String
    Public customphoneprefixr5 As String
    Public customphonenumberr5 As String
    Public customtoemailr5 As String

    Public custommodem As String
    Public custombaudrate As String
    Public custombytesize As String
    Public customstopbits As String
    Public customfaxprefix As String
    Public customfaxnumber As String

    Public customemail As String
    Public CustomTerminate As String
    Public Customfolder As String
    Public Summaryname As String
    Public reportchart As String
    Public summarychart As String
    Public continuereport As String

    Public HorizontalScrol As String

    Public Jurisdiction As String
    Public edition As String

    Public spectrum As String
    Public ChartScroll As Single
    Public Website As String
    Public VendorTelephone As String

    Public zensatix As String
        Public codefound, timescodefound, oldfilelength As Integer
        Public monitorwas As Integer

        Public nameaccept As Integer
    Public timeunits As String
    Public verylasttcoderead As Double

    ''' <summary>
    ''' A bound of 7 gives eight elements, indexes 0 to 7, so a loop from 1 to 7 leaves index 0
    ''' untouched while 0 to 7 covers them all; the same holds for setdiff, wsm, wrs, wf, powers,
    ''' yhighs, ylows and optimal.
    ''' </summary>
    Public NamesOfVariables(7) As String

    Public MyPulseBatch As String

    Public ChartFilter As String
    Public ChartSummary As String

    Public sh As Single
    Public sl As Single
    Public aclnd As Single

    Public FFTFMAX, xhighx, xlowx, yhighy, ylowy, deltay As Single

    Public ChangeMonitorType As Object

    Public Battery, Speed, BT, GPS, GPSupdate, DropboxFolder As String
    Public Picturebox1Backcolor, Picturebox1Forecolor As Object

    Public xupper, xlower, codedx As Single

    Public downloadmax As Single

    Public StartDataPoint, LastDataPoint As Single

    Public PrintingChart, freezetime As Object

    Public DisplayEventLines, AutoAlarmStatus, PrintAlarmStatus As String

    ''' <summary>
    ''' As New in a multi-name declaration gives each of the three names its own SerialPort; each
    ''' starts with the class's default settings and stays closed until Open is called on it.
    ''' </summary>
    Public COMport, PHONEport, TELEPHONEport As New System.IO.Ports.SerialPort

    Public iRecord As Integer
    Public iTempData As Integer

    Public SmartPhoneDelay As Integer

    Public NumberOfFiles As Integer

    Public StartRecord, EndRecord, NumberOfMonitors, NumberOfBeats As Integer

    Public reportclick As Integer
    Public setdiff(7) As String

    Public online As Integer

    Public wsm(7) As Single
    Public wrs(7) As Single
    Public wf(7) As Single
    Public powers(7) As Integer
    ''' <summary>
    ''' A bound of 20 gives each of these three arrays 21 elements, indexes 0 to 20, so the same
    ''' index can be used across all three.
    ''' </summary>
    Public folderonline(20) As String
    Public nameonline(20) As String
    Public COMMport(20) As String

    Public yhighs(7) As Single
    Public ylows(7) As Single
    Public optimal(7) As String

    ''' <summary>
    ''' One collection shared by the whole program; fonts added to it from files or memory appear in
    ''' its Families array and can then be used to build Font objects.
    ''' </summary>
    Public MyFonts As New Drawing.Text.PrivateFontCollection

    ''' <summary>
    ''' Each line constructs its own Form12 when the module initializes, eight in all, and the
    ''' objects exist from then on even if never shown; a form shown with Show and then closed is
    ''' disposed, so showing that same field again throws ObjectDisposedException unless a new
    ''' instance is assigned to it.
    ''' </summary>
    Public form120 As New Form12
    Public form121 As New Form12
    Public form122 As New Form12
    Public form123 As New Form12
    Public form124 As New Form12
    Public form125 As New Form12
    Public form126 As New Form12
    Public form127 As New Form12

    ''' <summary>
    ''' Twenty-six separate Form2 objects follow, named form02, form20 to form37 and form41 to
    ''' form47; they are independent instances, so a property set on one is not seen by any other.
    ''' </summary>
    Public form02 As New Form2
    Public form20 As New Form2
    Public form21 As New Form2
    Public form22 As New Form2
    Public form23 As New Form2
    Public form24 As New Form2
    Public form25 As New Form2
    Public form26 As New Form2
    Public form27 As New Form2
    Public form28 As New Form2
    Public form29 As New Form2
    Public form30 As New Form2
    Public form31 As New Form2
    Public form32 As New Form2
    Public form33 As New Form2
    Public form34 As New Form2
    Public form35 As New Form2
    Public form36 As New Form2
    Public form37 As New Form2
    Public form41 As New Form2
    Public form42 As New Form2
    Public form43 As New Form2
    Public form44 As New Form2
    Public form45 As New Form2
    Public form46 As New Form2
    Public form47 As New Form2

End Module
