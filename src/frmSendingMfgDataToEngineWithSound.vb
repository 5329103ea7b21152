<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmSendingMfgDataToEngineWithSound
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' When disposing is False the call comes from the finalizer, and other managed objects
            ' must not be touched then; components is Nothing if the designer added no components.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' This runs in Finally so the base form still releases its window handle even if
            ' disposing the components throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents txtMELMEZAProductNumber As System.Windows.Forms.MaskedTextBox
    Friend WithEvents txtState As System.Windows.Forms.TextBox
    Friend WithEvents txtAddress2 As System.Windows.Forms.TextBox
    Friend WithEvents txtAddress1 As System.Windows.Forms.TextBox
    Friend WithEvents txtEmail As System.Windows.Forms.TextBox
    Friend WithEvents txtCity As System.Windows.Forms.TextBox
    Friend WithEvents lblFileType As System.Windows.Forms.Label
    Friend WithEvents lblFileMemory As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents Label44 As System.Windows.Forms.Label
    Friend WithEvents lblFileLoaded As System.Windows.Forms.Label
    Friend WithEvents Label45 As System.Windows.Forms.Label
    Friend WithEvents lblFileName As System.Windows.Forms.Label
    Friend WithEvents lblStartTime As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents btnStartTIUSearch As System.Windows.Forms.Button

    Private Const BLOCK_SIZE As Integer = 512   'numbers of bytes sent to write to engine
    Private Const RETRY_COUNT As Integer = 3    'max retries if command fails
    ''' <summary>
    ''' This starts as an empty string rather than Nothing, so it can be appended to or shown
    ''' without a null check.
    ''' </summary>
    Private m_errorMsg As String = ""
    ''' <summary>
    ''' The count starts at the full allowance, so a state gets up to RETRY_COUNT attempts before it
    ''' is treated as failed.
    ''' </summary>
    Private m_stateRetryCount As Integer = RETRY_COUNT
    Private m_PresentState As STATE_MACHINE = STATE_MACHINE.SELECT_FILE_STATE 'initial state is read file
    ''' <summary>
    ''' Both helpers are created with the form, so each open form has its own serial port access and
    ''' file reader.
    ''' </summary>
    Private m_EngineSerialPortAccess As New class_EngineSerialPort 'access serial port
    Private m_MELMEZASoundFileAccess As New class_MELMEZASoundFile              'Get data from file
    ''' <summary>
    ''' Both address fields stay Nothing until an engine is read, so code running before that must
    ''' allow for Nothing.
    ''' </summary>
    Private m_engineAddress As String = Nothing
    Private m_engineAddressDisplay As String = Nothing
    ' frmSendingSoundToEngine sets this False to leave out the serial-number half: the merge of
    ' new data, the dealer log line and the new serial number.
    Protected m_sendMfgData As Boolean = True

    ''' <summary>
    ''' The controls do not exist until InitializeComponent runs, so any setup that touches them
    ''' must come after this call.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

End Class
