' Declares the controls and working state of an event-table window: a Janus grid, tab pages
' holding picture boxes, analysis menu items and three timers, plus arrays of data views, bitmaps,
' graphics and scale objects. The constructor builds the controls by calling InitializeComponent,
' and Dispose releases the component container before handing off to the base form.
Option Explicit On
Option Strict On

Imports System.Drawing
Imports System.Drawing.Imaging
Imports System.Windows.Forms
Imports System.Data.SqlClient
Imports System.Environment
Imports System.Math
Imports System.Runtime.InteropServices
Imports System.Drawing.Image
Imports System.Collections.Generic

Imports JaldeTro

Imports UDataClass

Imports SaverXDataReader
Imports Janus.Windows.GridEX

Imports Janus
Imports LabelAngle
Imports SaverAPI
Imports SaverXHardware
Imports SaverXUnitConverstions


Partial Public Class frmEventTable
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets handler methods attach to these controls with Handles clauses, and Friend
    ''' keeps them reachable within the assembly.
    ''' </summary>
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents TimerLoad As System.Windows.Forms.Timer
    Friend WithEvents GridEX1 As Janus.Windows.GridEX.GridEX
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents TimerQHGraph As System.Windows.Forms.Timer
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents MainMenu1 As System.Windows.Forms.MainMenu
    Friend WithEvents MnuAnalysisDrop As System.Windows.Forms.MenuItem
    Friend WithEvents MnuAnalysisShock As System.Windows.Forms.MenuItem
    Friend WithEvents MnuAnalysisVib As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem14 As System.Windows.Forms.MenuItem
    Friend WithEvents TabPageDrop As System.Windows.Forms.TabPage
    Friend WithEvents TabPageShock As System.Windows.Forms.TabPage
    Friend WithEvents TabPageVib As System.Windows.Forms.TabPage
    Friend WithEvents GraphSRS As System.Windows.Forms.PictureBox
    Friend WithEvents GraphTime1 As System.Windows.Forms.PictureBox
    Friend WithEvents GraphPSD As System.Windows.Forms.PictureBox
    Friend WithEvents GraphTime2 As System.Windows.Forms.PictureBox

    Public DBName As String
    ''' <summary>
    ''' Starts False, and nothing here sets it to True.
    ''' </summary>
    Public FormIsLoaded As Boolean = False

    Private myDB As SaverXEventReaderClass

    Private dsM As DataSet

    ''' <summary>
    ''' VB array bounds are upper indices, so this holds six views, indices 0 to 5.
    ''' </summary>
    Private QHDV(5) As DataView
    Private AVDV As DataView

    Private DTzoom As DataTable     ' Zoom Table used to move the graphs back and forth in time
    Private DVzoom As DataView
    Private UDTri As UDataClass.UData
    ''' <summary>
    ''' Six UData slots; like UDav (two) and UDpsd (three), every slot is Nothing until assigned.
    ''' </summary>
    Private UDqh() As UDataClass.UData = New UDataClass.UData(5) {}
    Private GSqh_TiltLight As GraphScale
    Private UDav() As UDataClass.UData = New UDataClass.UData(1) {}
    Private UDdhDist As UDataClass.UData
    Private UDpsd() As UDataClass.UData = New UDataClass.UData(2) {}
    ''' <summary>
    ''' Upper bound 2 gives three entries, the same count as UDpsd.
    ''' </summary>
    Private PSDysf(2) As Single
    Private PSDstatus As Integer

    ''' <summary>
    ''' Each of these arrays holds eight entries, indices 0 to 7, all Nothing until filled.
    ''' </summary>
    Private UG(7) As UGraph
    Private Bmp(7) As Bitmap
    Private G(7) As Graphics
    Private Rect(7) As RectangleF
    Private GS(7) As GraphScale             ' Graph Scale information
    Private GSqh(7) As GraphScale             ' Graph Scale information
    ''' <summary>
    ''' Date fields default to Date.MinValue until set.
    ''' </summary>
    Public XTimeStart As Date
    Public XTimeEnd As Date
    Private EventMasterID As Integer
    Private EventID As Integer

    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' components can be Nothing when the form owns no container components, so it is checked
        ' first.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' Runs whether or not disposing is True.
        MyBase.Dispose(disposing)
    End Sub

End Class
