' Designer-generated part of a form class that declares its controls and private state but holds
' no logic: text boxes named for an S3 endpoint, bucket, region and folder, a combo box with add
' and delete buttons, numeric inputs and check boxes, plus fields for position, size, colors, the
' last picture box and panel, and several flags.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmCFG
	Inherits System.Windows.Forms.Form

	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets methods in other parts of this partial class attach to these controls
    ''' through Handles clauses.
    ''' </summary>
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents ecrS3EndPoint As System.Windows.Forms.TextBox
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents ecrS3Bucket As System.Windows.Forms.TextBox
    Friend WithEvents ecrS3Region As System.Windows.Forms.TextBox
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents Label27 As System.Windows.Forms.Label
    Friend WithEvents ecrS3Pasta As System.Windows.Forms.TextBox
    Friend WithEvents Label29 As System.Windows.Forms.Label
    Friend WithEvents bt_DelCfg As System.Windows.Forms.Button
    Friend WithEvents bt_AddCfg As System.Windows.Forms.Button
    Friend WithEvents EcrListaCfg As System.Windows.Forms.ComboBox
    Friend WithEvents pan_delS3 As System.Windows.Forms.Panel
    Friend WithEvents Label28 As System.Windows.Forms.Label
    Friend WithEvents ecrDelS3 As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label30 As System.Windows.Forms.Label
    Friend WithEvents chkCpyDiff As System.Windows.Forms.CheckBox
    Friend WithEvents Label31 As System.Windows.Forms.Label
    Friend WithEvents chkSSL As System.Windows.Forms.CheckBox
    Friend WithEvents ecrNumPorta As System.Windows.Forms.NumericUpDown
    Friend WithEvents chkDiff As System.Windows.Forms.CheckBox

	''' <summary>
	''' All four integers start at zero until assigned.
	''' </summary>
	Private myTop, myLeft, myWidth, myHeight As Integer
	Private eColorBack As Color
	Private eColorTextBack As Color
	Private eColorDisableBack As Color
	''' <summary>
	''' Both references stay Nothing until assigned.
	''' </summary>
	Private LastPIC As PictureBox
	Private LastPan As Panel
	''' <summary>
	''' The flags and the integer index below start as False and zero.
	''' </summary>
	Private bEnableEventChange As Boolean
    Private bDataChanged As Boolean

	Private m_IndiceCfg As Integer
	Private bLoadON As Boolean

End Class
