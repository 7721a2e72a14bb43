Imports System.Threading
Imports System.Threading.Thread
Imports SOFTPHONE.PortSIP
Imports NAudio
Imports NAudio.Wave
Imports System
Imports System.Security.Cryptography
Imports System.IO.Ports
Imports System.Management
Imports System.Media
Imports Microsoft.VisualBasic

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frm_softphone
    Inherits System.Windows.Forms.Form
    Implements PortSIP.SIPCallbackEvents

#Region "VARIÁVEIS"

    ''' <summary>
    ''' Being Const, both values are fixed when the code is built and copied into every use, so
    ''' changing them needs a rebuild. The six matches the six idle line images,
    ''' img_lib_linha_1_idle to img_lib_linha_6_idle, declared below.
    ''' </summary>
    Const MAX_LINES As Integer = 6
    Const LINE_BASE As Integer = 1

    Dim drag_from As Boolean
    Dim mousex_from As Integer
    Dim mousey_from As Integer
    ''' <summary>
    ''' Friend lets any code in the same assembly reach this SDK instance, not just this form.
    ''' Because the class implements SIPCallbackEvents, this form both holds the library object and
    ''' must supply every callback that interface declares.
    ''' </summary>
    Friend _sdkLib As PortSIP.PortSIPLib
    ''' <summary>
    ''' This is DateTime.MinValue until assigned. Elapsed time measured from it before the first
    ''' assignment comes out as roughly two thousand years.
    ''' </summary>
    Dim last_change_idle_time As DateTime
#End Region

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets methods of this class attach to these controls' events through Handles
    ''' clauses. Assigning a different object to one of these fields moves those handlers onto the
    ''' new object and drops them from the old one.
    ''' </summary>
    Friend WithEvents img_lib_linha_1_busy As PictureBox
    Friend WithEvents img_lib_linha_5_busy As PictureBox
    Friend WithEvents img_lib_linha_2_busy As PictureBox
    Friend WithEvents img_lib_linha_4_busy As PictureBox
    Friend WithEvents img_lib_linha_3_busy As PictureBox
    Friend WithEvents Panel6 As Panel
    ''' <summary>
    ''' There is one idle image for each line, numbered 1 to 6, the same count as MAX_LINES.
    ''' </summary>
    Friend WithEvents img_lib_linha_6_idle As PictureBox
    Friend WithEvents img_lib_linha_1_idle As PictureBox
    Friend WithEvents img_lib_linha_5_idle As PictureBox
    Friend WithEvents img_lib_linha_2_idle As PictureBox
    Friend WithEvents img_lib_linha_4_idle As PictureBox
    Friend WithEvents img_lib_linha_3_idle As PictureBox
    Friend WithEvents img_lib_btn_config_over As PictureBox
    Friend WithEvents img_lib_btn_config As PictureBox
    Friend WithEvents img_lib_keypad_over2 As PictureBox
    Friend WithEvents Label1 As Label
    Friend WithEvents PictureBox6 As PictureBox
    Friend WithEvents PictureBox7 As PictureBox
    Friend WithEvents img_mic_status As PictureBox
    Friend WithEvents img_lib_mic As PictureBox
    Friend WithEvents img_lib_mic_mute As PictureBox
    Friend WithEvents pnl_call_history As Panel
    ''' <summary>
    ''' The history panel has exactly twenty fixed entry controls, Call_history1 to Call_history20.
    ''' Showing more entries needs more controls.
    ''' </summary>
    Friend WithEvents Call_history20 As call_history
    Friend WithEvents Call_history19 As call_history
    Friend WithEvents Call_history18 As call_history
    Friend WithEvents Call_history17 As call_history
    Friend WithEvents Call_history16 As call_history
    Friend WithEvents Call_history15 As call_history
    Friend WithEvents Call_history14 As call_history
    Friend WithEvents Call_history13 As call_history
    Friend WithEvents Call_history12 As call_history
    Friend WithEvents Call_history11 As call_history
    Friend WithEvents Call_history10 As call_history
    Friend WithEvents Call_history9 As call_history
    Friend WithEvents Call_history8 As call_history
    Friend WithEvents Call_history7 As call_history
    Friend WithEvents Call_history6 As call_history
    Friend WithEvents Call_history5 As call_history
    Friend WithEvents Call_history4 As call_history
    Friend WithEvents Call_history3 As call_history
    Friend WithEvents Call_history2 As call_history
    Friend WithEvents Call_history1 As call_history
    Friend WithEvents img_lib_chamada_recebida As PictureBox
    Friend WithEvents img_lib_chamada_efetuada As PictureBox
    Friend WithEvents img_lib_chamada_perdida As PictureBox
    Friend WithEvents img_panel_mode As PictureBox
    Friend WithEvents img_lib_panel_mode_clock As PictureBox
    Friend WithEvents img_lib_panel_mode_keypad As PictureBox
    Friend WithEvents PictureBox11 As PictureBox
    Friend WithEvents img_conferencia_2 As PictureBox
    Friend WithEvents img_conferencia As PictureBox
    Friend WithEvents img_lib_conference As PictureBox
    Friend WithEvents img_lib_conference_over As PictureBox
    ''' <summary>
    ''' These fields are the grid's columns, so code can refer to a column by its field instead of
    ''' by a numeric index that would shift if the designer reordered them. Each is a text box
    ''' column, so its cells show their values as text, and the caller, codec, session and state
    ''' values of one call sit in the same row.
    ''' </summary>
    Friend WithEvents Linha As DataGridViewTextBoxColumn
    Friend WithEvents callerId As DataGridViewTextBoxColumn
    Friend WithEvents callerIdName As DataGridViewTextBoxColumn
    Friend WithEvents callDST As DataGridViewTextBoxColumn
    Friend WithEvents callStart As DataGridViewTextBoxColumn
    Friend WithEvents callWay As DataGridViewTextBoxColumn
    Friend WithEvents Count As DataGridViewTextBoxColumn
    Friend WithEvents vCodec As DataGridViewTextBoxColumn
    Friend WithEvents ACodec As DataGridViewTextBoxColumn
    Friend WithEvents sessionId As DataGridViewTextBoxColumn
    Friend WithEvents HoldState As DataGridViewTextBoxColumn
    Friend WithEvents State As DataGridViewTextBoxColumn
    Friend WithEvents recvState As DataGridViewTextBoxColumn
    Friend WithEvents OSId As DataGridViewTextBoxColumn
    Friend WithEvents isRefer As DataGridViewTextBoxColumn
    Friend WithEvents dmID As DataGridViewTextBoxColumn
    Friend WithEvents oDmId As DataGridViewTextBoxColumn
    Friend WithEvents cbx_uid As DataGridViewTextBoxColumn
    Friend WithEvents cbx_ura As DataGridViewTextBoxColumn
    Friend WithEvents session_state As DataGridViewTextBoxColumn
    Friend WithEvents conference As DataGridViewTextBoxColumn
    Friend WithEvents img_call_conference As PictureBox
    Friend WithEvents img_lib_callconference_off As PictureBox
    Friend WithEvents img_lib_callconference_on As PictureBox
    Friend WithEvents img_lib_menu_item_on As PictureBox
    Friend WithEvents img_lib_menu_item_off As PictureBox
    Friend WithEvents img_lib_phone As PictureBox
    Friend WithEvents img_lib_config As PictureBox
    Friend WithEvents img_lib_headset As PictureBox
    Friend WithEvents img_lib_speaker As PictureBox
    Friend WithEvents img_lib_config_preto As PictureBox
    Friend WithEvents img_lib_close As PictureBox
    ''' <summary>
    ''' A System.Windows.Forms.Timer raises Tick on the UI thread, so its handler can touch controls
    ''' without Invoke. A long handler, though, freezes the whole window until it returns.
    ''' </summary>
    Friend WithEvents tmr_hardware_monitor As System.Windows.Forms.Timer
    Friend WithEvents img_lib_menu_update As PictureBox
    ''' <summary>
    ''' It ticks only while Enabled is true and the message loop is running. Ticks that fall due
    ''' while the UI thread is busy are merged, not queued, so a handler cannot rely on an exact
    ''' count of ticks.
    ''' </summary>
    Friend WithEvents tmr_play_ringback As System.Windows.Forms.Timer
    Friend WithEvents img_backspace As PictureBox
    Friend WithEvents img_lib_menu_player As PictureBox
    ''' <summary>
    ''' It shares the UI thread with the other Forms timers here. Their Tick handlers never run at
    ''' the same time, because each waits for the one before it to return.
    ''' </summary>
    Friend WithEvents tmr_register_track As System.Windows.Forms.Timer
    Friend WithEvents img_atender_video As PictureBox
    ''' <summary>
    ''' A FlowLayoutPanel places its children in the order of its Controls collection and wraps them
    ''' at its edge. The order in which controls are added therefore decides where each one appears.
    ''' </summary>
    Friend WithEvents FlowLayoutPanel1 As FlowLayoutPanel
    Friend WithEvents img_contacts As PictureBox
    ''' <summary>
    ''' This timer also ticks on the UI thread, so work in its handler delays repainting and the
    ''' other timers until it finishes.
    ''' </summary>
    Friend WithEvents tmr_update_contatos As System.Windows.Forms.Timer

End Class
