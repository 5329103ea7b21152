' Declares the designer half of a Windows Form: its controls, a block size and retry limit, and
' fields holding a state-machine position, a serial port helper and engine address text. The
' constructor runs InitializeComponent, and Dispose frees the component container before the base
' form.
Option Strict On
Imports System.Collections.Generic

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmSendingMfgDataToEngine
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents txtMELMEZAProductNumber As System.Windows.Forms.MaskedTextBox
    Friend WithEvents txtState As System.Windows.Forms.TextBox
    Friend WithEvents txtAddress2 As System.Windows.Forms.TextBox
    Friend WithEvents txtAddress1 As System.Windows.Forms.TextBox
    Friend WithEvents txtEmail As System.Windows.Forms.TextBox
    Friend WithEvents txtCity As System.Windows.Forms.TextBox
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents lblCustomerName As System.Windows.Forms.Label
    Friend WithEvents Label44 As System.Windows.Forms.Label
    Friend WithEvents btnStartTIUSearch As System.Windows.Forms.Button

#Region "Constants"
    'the data block size is 512 bytes
    Private Const BLOCK_SIZE As Int32 = 512
    ''' <summary>
    ''' Initial value of m_stateRetryCount, giving three tries.
    ''' </summary>
    Private Const RETRY_COUNT As Int32 = 3
#End Region
#Region "Private Attributes"
    Private m_errorMsg As String = ""
    Private m_stateRetryCount As Int32 = RETRY_COUNT
    ''' <summary>
    ''' A new form starts at PREP_FOR_GET_PORTS_STATE.
    ''' </summary>
    Private m_PresentState As STATE_MACHINE = STATE_MACHINE.PREP_FOR_GET_PORTS_STATE
    Private m_EngineSerialPortAccess As New class_EngineSerialPort
    ''' <summary>
    ''' Both address fields start as Nothing, not an empty string.
    ''' </summary>
    Private m_engineAddress As String = Nothing
    Private m_engineAddressDisplay As String = Nothing
#End Region

    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Finally disposes the base form even if freeing components throws; components is freed
        ' only when disposing is True and it is not Nothing.
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
