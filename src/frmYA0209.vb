' Declares part of a Windows Forms form: Boolean state flags, an XmlData field, a connection state
' and paired mouse and X-position integers that the form's methods share, plus the designer's
' Dispose override and its text box and label controls. The controls are declared WithEvents so
' that Handles clauses can attach event handlers to them.
Option Strict Off
Option Explicit On

Imports System.Xml.Serialization
Imports System.Data.OracleClient
Imports System.Runtime.InteropServices

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Public Class frmYA0209
    Inherits System.Windows.Forms.Form

    '========================================================================================
    '       クラス      : frmYA0209
    '       概  要      : 商品別発注状況入力 メイン処理
    '
    '========================================================================================
    '未使用ファンクションキー制御(True:使用する、False:使用しない)

    Dim mblnChk_Cancel As Boolean               'true=取消処理中

    Dim mblnERR_On As Boolean                   'ｴﾗｰが発生した時にTrue（通常はFalse）ERR_Checkで使用
    Dim mblnFlgUpKey As Boolean                '   フレックス_Keyup用　KeyDownが押された時にセット


#Region "  使用クラス定義      "
    Dim mXml画面定義 As XmlData                                     '画面定義を保持する

    '画面選択項目(画面定義ファイル(xml)から取得可能な項目)
    Dim mIniCnnState As ConnectionState             'コネクション接続状態(XMLより)

    '個別Class

    Dim mblnFlgMrsNG As Boolean      ' CHECK ONLY OF MrsNG
    ''' <summary>
    ''' These Integer fields all start at 0 when the form is constructed.
    ''' </summary>
    Dim mintMouseX As Integer
    Dim mintPosX1_mrsBUMON As Integer
    Dim mintPosX2_mrsBUMON As Integer
    Dim mintPosX1_mrsCOLOR As Integer
    Dim mintPosX2_mrsCOLOR As Integer
    Dim mintPosX1_mrsSIZE As Integer
    Dim mintPosX2_mrsSIZE As Integer
    Dim mintPosX1_mrsTAG As Integer
    Dim mintPosX2_mrsTAG As Integer

#End Region

#Region "Windows フォーム デザイナで必要です。"
    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Managed components are released only on an explicit Dispose (disposing True), not during
        ' finalization.
        If disposing Then
            ' Guards against components never having been assigned, which would otherwise raise a
            ' NullReferenceException.
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        ' Base Form disposal runs last on both paths, after the container has been released.
        MyBase.Dispose(disposing)
    End Sub
    Private components As System.ComponentModel.IContainer
    ''' <summary>
    ''' WithEvents means that assigning a new instance to this field moves the Handles-bound
    ''' handlers to that instance.
    ''' </summary>
    Friend WithEvents txtBland As NnsTextBox.NnsTextBox
    Friend WithEvents lblBlandNM As System.Windows.Forms.Label
    Friend WithEvents lblBlandCD As System.Windows.Forms.Label
    Friend WithEvents lbl入力後掛率 As System.Windows.Forms.Label
    Friend WithEvents txt掛率 As NnsTextBox.NnsTextBox
    Friend WithEvents lbl掛率 As System.Windows.Forms.Label
    Friend WithEvents txt入力後掛率 As NnsTextBox.NnsTextBox
#End Region
End Class
