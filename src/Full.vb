' Declares the controls, Windows volume-command constants, sound players and measurement fields of
' the Full form. The constructor builds the controls through InitializeComponent, and Dispose
' releases them. The public arrays and counters let other code read and fill measurement data.
' Only b and Dark get a fixed size here; the other arrays stay Nothing until assigned.
Imports System.Media

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class Full
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' InitializeComponent must run first so the WithEvents controls exist before anything touches
    ''' them.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block makes sure the base form is disposed even if releasing the component
        ' container throws.
        Try
            ' When disposing is False the call comes from the finalizer, so managed components are
            ' left untouched.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents PictureBoxPlay As System.Windows.Forms.PictureBox
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStripButton1 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButton2 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButton3 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButton4 As System.Windows.Forms.ToolStripButton
    Friend WithEvents XyCursor1 As NationalInstruments.UI.XYCursor
    Friend WithEvents ListView1 As System.Windows.Forms.ListView
    Friend WithEvents Gem As System.Windows.Forms.ColumnHeader
    Friend WithEvents FileName As System.Windows.Forms.ColumnHeader
    Friend WithEvents Memo As System.Windows.Forms.ColumnHeader
    Friend WithEvents PanelRef As System.Windows.Forms.Panel
    Friend WithEvents Ref As NationalInstruments.UI.ScatterPlot
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents Button5 As System.Windows.Forms.Button
    Friend WithEvents Button4 As System.Windows.Forms.Button
    Friend WithEvents PanelRef2 As System.Windows.Forms.Panel
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents Button6 As System.Windows.Forms.Button
    Friend WithEvents PanelStart2 As System.Windows.Forms.Panel
    Friend WithEvents Panel5 As System.Windows.Forms.Panel
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents PictureBox9 As System.Windows.Forms.PictureBox
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents LabelVersion2 As System.Windows.Forms.Label
    Friend WithEvents LabelCopy2 As System.Windows.Forms.Label
    Friend WithEvents PanelHRD As System.Windows.Forms.Panel
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents PanelHRD2 As System.Windows.Forms.Panel
    Friend WithEvents PictureBox11 As System.Windows.Forms.PictureBox
    Friend WithEvents UnCorr As NationalInstruments.UI.ScatterPlot
    Friend WithEvents CalibActive As System.Windows.Forms.Panel
    Friend WithEvents Button7 As System.Windows.Forms.Button
    Friend WithEvents Button9 As System.Windows.Forms.Button

    ''' <summary>
    ''' 793 is the Windows WM_APPCOMMAND message; Windows reads the APPCOMMAND value from the high
    ''' word of lParam, so these constants must be shifted left 16 bits before being passed to
    ''' SendMessage.
    ''' </summary>
    Const WM_APPCOMMAND As UInteger = 793
    Const APPCOMMAND_VOLUME_UP As UInteger = 10
    Const APPCOMMAND_VOLUME_DOWN As UInteger = 9
    Const APPCOMMAND_VOLUME_MUTE As UInteger = 8

    ''' <summary>
    ''' Auto lets the runtime choose the ANSI or Unicode entry point, and SendMessage blocks until
    ''' the target window has handled the message.
    ''' </summary>
    Private Declare Auto Function SendMessage Lib "user32.dll" (ByVal hWnd As IntPtr, ByVal Msg As UInteger, ByVal wParam As IntPtr, ByVal lParam As IntPtr) As IntPtr

    Dim TPass As New SoundPlayer
    Dim TRefer As New SoundPlayer
    Dim TSilent As New SoundPlayer
    Dim arduino As Arduino.a

    ''' <summary>
    ''' Hashtable stores untyped keys and values, so readers must cast whatever they retrieve.
    ''' </summary>
    Dim DigitalPins As New Hashtable
    Dim spectralMath As New SPAM.NETNumericalMethods

    Public FullScanCounter As Integer = 0
    ''' <summary>
    ''' pixels, wavelengths and RadCal are Nothing until assigned, so indexing them earlier throws
    ''' NullReferenceException.
    ''' </summary>
    Public pixels() As Double
    Public wavelengths() As Double
    Public RadCal() As Double
    Public MeasurementCount As Integer
    Public MeasCount As Integer
    ''' <summary>
    ''' In Visual Basic the 5 is the upper index, so b and Dark each hold six elements, indices 0
    ''' through 5.
    ''' </summary>
    Public b(5) As Double
    Public Dark(5) As Double
    Public MaxOfFull As Double = 0.0

    Private NatDiamCount As Integer = 0
    Private NotNatDiamCount As Integer = 0

End Class
