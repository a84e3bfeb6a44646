' Declares the fields and lifetime code of a Windows form that holds eight equally sized
' off-screen bitmaps, each with its own Graphics, next to a picture box, eighteen text boxes, a
' print document and a timer. Field initializers build all the bitmaps and Graphics objects while
' the form is being constructed. That means they are ready before InitializeComponent creates the
' controls. The eight-element arrays, indexed 0 to 7, have the same count as the bitmaps.
Imports System.Drawing.Imaging
Imports System.Drawing.Printing
Imports System.Runtime.InteropServices
Imports System.Math

Partial Public Class Form14
	Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

	''' <summary>
	''' Visual Basic runs every field initializer right after MyBase.New, so the bitmaps and their
	''' Graphics exist before InitializeComponent sets up the controls and the form size.
	''' </summary>
	Public Sub New()
		MyBase.New()
		InitializeComponent()
	End Sub

	''' <summary>
	''' The designer container is disposed only on an explicit Dispose, not from a finalizer, while
	''' the base Form is always told to release its own resources.
	''' </summary>
	Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
		If disposing AndAlso components IsNot Nothing Then
			components.Dispose()
		End If
		MyBase.Dispose(disposing)
	End Sub

	Private I, J, K, L, M, N, T As Int32
	Dim LapseTime As Single
	Dim LapseTimeHMS As String
	Dim fileToPrint As System.IO.StreamReader
	Dim printFont As System.Drawing.Font
	''' <summary>
	''' Each of these arrays declared with (7) has eight slots, 0 to 7.
	''' </summary>
	Dim fi(7), standdev(7) As String
	Dim Timespan, rc, title As String
	Dim f, spectrumtime, fifty, qg, qplot, sdi As String
	Dim fc(7), density(7), frequency(7) As Single
	Dim sg, x, sdc, sfcy, sfcx, rsyg, rsxg, firstclick, alpha, XTIMEDelay, rsfg As Single
	' A Double, so that the step just set by TextBox1 equals its own Double limit and matches no
	' later range.
	Dim ys As Double
	Dim ts, tf, mf As Int32
	Dim NN50, FFTND, nw1, HISTND As Int32
	Dim message, message2 As String
	Dim ColorName As String
	Dim colors As New Int32
	''' <summary>
	''' ClientSize here is still the default Form size, since InitializeComponent has not run yet.
	''' The Double product is rounded to Int32, so width 285 with rsx 1 gives 427.5, which rounds to
	''' the even 428.
	''' </summary>
	Dim wid As Int32 = ClientSize.Width * (1.5 * Module1.rsx * Module1.rsx)
	Dim hgt As Int32 = ClientSize.Height * (1.2 * Module1.rsy * Module1.rsy)
	''' <summary>
	''' All eight bitmaps share the same wid by hgt size.
	''' </summary>
	Dim bitmap0 As New Bitmap(wid, hgt)
	Dim bitmap1 As New Bitmap(wid, hgt)
	Dim bitmap2 As New Bitmap(wid, hgt)
	Dim bitmap3 As New Bitmap(wid, hgt)
	Dim bitmap4 As New Bitmap(wid, hgt)
	Dim bitmap5 As New Bitmap(wid, hgt)
	Dim bitmap6 As New Bitmap(wid, hgt)
	Dim bitmap7 As New Bitmap(wid, hgt)
	''' <summary>
	''' Each Graphics draws into its own bitmap, so drawing through it stays off screen until that
	''' bitmap is shown or printed.
	''' </summary>
	Dim gr0 As System.Drawing.Graphics = System.Drawing.Graphics.FromImage(bitmap0)
	Dim gr1 As System.Drawing.Graphics = System.Drawing.Graphics.FromImage(bitmap1)
	Dim gr2 As System.Drawing.Graphics = System.Drawing.Graphics.FromImage(bitmap2)
	Dim gr3 As System.Drawing.Graphics = System.Drawing.Graphics.FromImage(bitmap3)
	Dim gr4 As System.Drawing.Graphics = System.Drawing.Graphics.FromImage(bitmap4)
	Dim gr5 As System.Drawing.Graphics = System.Drawing.Graphics.FromImage(bitmap5)
	Dim gr6 As System.Drawing.Graphics = System.Drawing.Graphics.FromImage(bitmap6)
	Friend WithEvents TextBox17 As System.Windows.Forms.TextBox
	Friend WithEvents TextBox18 As System.Windows.Forms.TextBox
	''' <summary>
	''' Initializers run in declaration order, and bitmap7 is declared earlier, so it already exists
	''' when this Graphics is made from it.
	''' </summary>
	Dim gr7 As System.Drawing.Graphics = System.Drawing.Graphics.FromImage(bitmap7)

	''' <summary>
	''' Holds the designer-created components released in Dispose.
	''' </summary>
	Private components As System.ComponentModel.IContainer

	Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
	Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
	Friend WithEvents TextBox2 As System.Windows.Forms.TextBox
	Friend WithEvents TextBox3 As System.Windows.Forms.TextBox
	Friend WithEvents TextBox4 As System.Windows.Forms.TextBox
	Friend WithEvents TextBox5 As System.Windows.Forms.TextBox
	Friend WithEvents TextBox6 As System.Windows.Forms.TextBox
	Friend WithEvents TextBox7 As System.Windows.Forms.TextBox
	Friend WithEvents TextBox8 As System.Windows.Forms.TextBox
	Friend WithEvents TextBox9 As System.Windows.Forms.TextBox
	Friend WithEvents TextBox10 As System.Windows.Forms.TextBox
	Friend WithEvents TextBox11 As System.Windows.Forms.TextBox
	Friend WithEvents TextBox12 As System.Windows.Forms.TextBox
	Friend WithEvents TextBox13 As System.Windows.Forms.TextBox
	Friend WithEvents TextBox14 As System.Windows.Forms.TextBox
	Friend WithEvents TextBox15 As System.Windows.Forms.TextBox
	Friend WithEvents PrintDocument1 As System.Drawing.Printing.PrintDocument
	Friend WithEvents Timer1 As System.Windows.Forms.Timer
	Friend WithEvents TextBox16 As System.Windows.Forms.TextBox
	Dim memoryImage As Bitmap

#End Region

End Class
