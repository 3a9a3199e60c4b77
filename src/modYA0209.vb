''' <summary>
''' Holds the global state of program YA0209 and the start-up and product-code routines that use it.
''' fncStartMain copies settings from the common object's Xml初期設定 into the gxxxIni globals.
''' fncInitDB then opens the shared connection if it is closed, hands that connection and the common
''' object to every master object and form, and loads system-master and name-master parameters into
''' globals. fncGetNewJAN and fncGetSameDataJAN read values that fncInitDB sets (gintJan1Hedda and
''' gintSyohnTenpoLock), so they depend on it having run. gobjCommDB starts as Nothing and both
''' start-up functions dereference it, so it must be assigned before fncStartMain is called.
''' </summary>
Module modYA0209
#Region "変数宣言"
    '/**************************************************/
    '/*コントロール名  ：変数宣言                     */
    '/*処理概要       ：変数宣言                     */
    '/*備考           ：                             */
    '/**************************************************/

    Public gstrName As String = "WELVOLOR_MATE"
    Public gstrVER As String = ""
    ''' <summary>
    ''' Sent to the common object as its program id, and used as the program id in the error logs of
    ''' CheckJanExist and fncGetSameDataJAN.
    ''' </summary>
    Public gstrPGMID As String = "YA0209"

    '(INIファイル）設定値
    Public gstrAPL_PATH As String
    Public gstrIniオラクル As String
    Public gstrIniCSV_READ_PATH As String
    Public gstrIniCSV_READ_PATHLast As String
    Public gintIniCSV_READ_Last As Integer
    Public gstrIniCSV_WRITE_PATH As String
    Public gstrIniCSV_WRITE_PATHLast As String
    Public gintIniCSV_WRITE_Last As Integer
    Public gstrIniEXCEL_PATH As String
    Public gstrIniPDF_PATH As String
    Public gstrIniLOG_PATH As String
    Public gstrIniLOG As String
    Public gintIni会社 As Integer
    Public gintIni店舗 As Integer
    Public gstrIni名称 As String
    Public gintIni端末 As Integer
    Public gstrIni端末名称 As String
    Public glngIni担当者 As Long
    Public gintIni端末Level As Integer
    Public gintIni担当Level As Integer
    Public gintIniメンテMode As Integer
    Public gblnIni実行chk As Boolean
    Public gintInt複数起動 As Integer
    Public gintIniSuperPassWord As Integer
    Public gintIniPrintNo As Integer
    Public gintIni検索 As Integer
    Public gintIni処理店舗 As Integer
    Public gintIni週開始曜日 As Integer
    Public gintIni合計検証 As Integer
    Public gintIni複数実行 As Integer
    Public gintIni履歴実行 As Integer
    Public gintIniMATE As Integer
    Public gintIni発仕分配 As Integer
    Public gintIni伝票変更Pass As Integer
    Public gintIni伝票削除Pass As Integer
    Public gintIni下代表示 As Integer

    Public gintSTART_Date As Integer
    Public gintSTART_Time As Integer

    ''' <summary>
    ''' Dereferenced without a Nothing check in fncStartMain, fncInitDB and the lookup functions, so
    ''' it must be assigned before any of them runs.
    ''' </summary>
    Public gobjCommDB As clsCommDB.mclsCommDB = Nothing

    'MATEマスター クラス変数
    Public gobjTanto As New clsTANTO.mclsTANTO          '担当者マスター
    ''' <summary>
    ''' Each master object here gets its connection and common object only in fncInitDB, so the
    ''' Get/Check calls on them depend on fncInitDB having run first.
    ''' </summary>
    Public gobjTenpo As New clsTENPO.mclsTENPO          '店舗マスター
    Public gobjSYOHN As New clsSYOHN.mclsSYOHN          '商品マスター
    Public gobjSiire As New clsSIIRE.mclsSIIRE          '仕入先マスター
    Public gobjBumon As New clsBUMON.mclsBUMON          '部門マスター
    Public gobjTaxmf As New clsTAXMF.mclsTAXMF          '消費税マスター
    Public gobjSystem As New clsSYSTM.mclsSYSTM         'システムマスター
    Public gobjMaker As New clsMAKER.mclsMAKER          'メーカーマスター
    Public gobjSName As New clsSNAME.mclsSNAME          '商品名称マスター
    Public gobjHinban As New clsHINBAN.mclsHINBAN       '品番マスター
    Public gobjHACY As New clsHACY.ClsHACY              '発注ヘッダー（全）

    Public gFrmMs_Get As New frmMASTER_GET.mfrmMASTER_GET    'マスター情報取得・表示form
    Public gobjPassWord As New cls共通.mFrmPassWord 'パスワード画面クラス
    Public gobj共通TAX As New cls共通.mclsTAX        '消費税取得クラス
    Public gobj共通JAN As New cls共通.mClsＪＡＮ管理 'ＪＡＮ管理クラス

    'DENPクラス
    Public mobjDENP_Get As New frmDENP_GET.mFrmDENP_GET

    Public gFrmSizePatern As New frmSIZEPATTERN_Out.mFrmSizePattern_Out

    '(INI)初期設定+システムマスタより設定
    Public gintReadMax As Integer       ''天板画面のMAX行数
    Public gint端数処理 As Integer
    Public gstrIniプリンター As String = ""
    Public gint発注区分 As Integer
    Public gint発注方法 As Integer

    '(INI)初期設定値の設定（マスタから設定）
    Public gintLastMGYO As Integer
    ''' <summary>
    ''' Defaults to 100 detail rows. fncInitDB replaces it only when the system master's
    ''' mintHADENGYO is positive: 0 keeps 100, and 50 gives 50.
    ''' </summary>
    Public gintMaxGYO As Integer = 100
    ''' <summary>
    ''' Loaded from name master main 999, sub 48 only when gblnTagEnable is on. fncGetNewJAN
    ''' multiplies it by 10^10, so its two digits lead a 12-digit base.
    ''' </summary>
    Public gintJan1Hedda As Integer         'ＪＡＮコード作成時の先頭２桁
    Public gintJan2Hedda As Integer
    Public gblnColorNameType As Boolean     '色名称のタイプ　0:従来 1:コード＋名称"(3)赤"のフォーマット
    Public gblnSizeNameType As Boolean      'サイズ名称のタイプ　0:従来 1:コード＋名称"2:(L)"のフォーマット

    Public gblnNameEnable As Boolean
    Public gblnTagEnable As Boolean = False

    Public Structure MrsSub
        Public lngJAN As Long
        Public intGYO As Integer
        Public intSIZENO As Integer
        Public intCOLONO As Integer
        Public decKOSU As Decimal
        Public intSIENDDATE As Integer
        Public intSIDATE As Integer
        Public decSIKOSU As Decimal
        Public intSIDENP As Integer
        Public strSIZE_NM As String
        Public intMPOS As Integer
    End Structure
    ''' <summary>
    ''' VB array bounds are upper indices, so this is 11 × 6 elements, indexed 0–10 by 0–5.
    ''' </summary>
    Public gudtMeisaiSub(C_MAX_SUB, C_SIZE_INIT) As MrsSub

    Public gblnFlgGuidMsg残す As Boolean = False


    Public Enum 処理Mode
        新規
        変更
        削除
    End Enum
    ''' <summary>
    ''' The current processing mode, starting at 新規.
    ''' </summary>
    Public genmMode As 処理Mode = 処理Mode.新規

    Public gintTAXKUBN As Integer
    Public gintTAXCOMP As Integer
    '明細データ
    Public gudtMeisai() As clsHACY.ClsHACY.Data_M
    ''' <summary>
    ''' The array gudt項目Data is sized 0–13 by this constant, so every KeyCtrl value (2–13) is a
    ''' valid index.
    ''' </summary>
    Public Const C_MAX_項目 As Integer = 13
    Public Const C_MAX_Fkey As Integer = 24
    Public Const C_MAX_SUB As Integer = 10
    Public glstLayOut As New List(Of String)

    Public Const C_SIZE_INIT As Integer = 5
    Public Const C_本部店舗 As Integer = 99999
    Public Const C_OFSET_PATERN As Integer = 700

    '前景色
    Public gcolFフリー As Color = Color.Black
    Public gcolF新規 As Color = Color.FromArgb(40, 255, 40)
    Public gcolF変更 As Color = Color.FromArgb(255, 130, 0)
    Public gcolF削除 As Color = Color.FromArgb(255, 0, 130)
    Public gcolF印字 As Color = Color.FromArgb(000, 130, 255)

    '背景色
    Public gcolBフリー As Color = Color.FromArgb(235, 235, 235)
    Public gcolB新規 As Color = Color.FromArgb(190, 255, 190)
    Public gcolB変更 As Color = Color.FromArgb(255, 255, 190)
    Public gcolB削除 As Color = Color.FromArgb(255, 190, 255)
    Public gcolB印字 As Color = Color.FromArgb(190, 255, 255)

    '処理名称
    Public gstrフリー処理 As String = ""
    Public gstr新規処理 As String = "[ 新規処理 ]"
    Public gstr変更処理 As String = "[ 変更処理 ]"
    Public gstr削除処理 As String = "[ 削除処理 ]"
    Public gstr印字処理 As String = "[ 印字処理 ]"

    Public Structure 項目
        Public strName As String
        Public intLevel As Integer
        Public intInit As Integer
        Public intIndex As Integer
        Public intTabStop As Integer
        Public intFocus As Integer
        Public strNewSet As String
        Public strMemo1 As String
        Public strMemo2 As String
    End Structure

    '項目初期設定
    Public gudt項目Data(C_MAX_項目) As 項目

    ''' <summary>
    ''' Values start at 2 and end at C_MAX_項目, so they can index gudt項目Data directly. Indexes 0 and
    ''' 1 have no named member.
    ''' </summary>
    Public Enum KeyCtrl
        区分 = 2
        委託仕入 = 3
        伝票印刷 = 4
        店舗 = 5
        仕入先 = 6
        ブランド = 7
        備考 = 8
        担当者 = 9
        掛率 = 10
        処理日付 = 11
        納品日付 = 12
        伝票番号 = 13
    End Enum

    ''' <summary>
    ''' The key numbers are not contiguous. 2, 4, 10 and 14–16 have no constant here.
    ''' </summary>
    Public Const F終了 As Integer = 1 'FunctionKey No(1.終了(R))
    Public Const F中止 As Integer = 3 'FunctionKey No(3.中止(R))
    Public Const Fフリー As Integer = 5 'FunctionKey No(5.フリー(R))
    Public Const F新規 As Integer = 6 'FunctionKey No(6.新規(R))
    Public Const F変更 As Integer = 7 'FunctionKey No(7.変更(R))
    Public Const F削除 As Integer = 8 'FunctionKey No(8.削除(R))
    Public Const F印刷 As Integer = 9 'FunctionKey No(9.印刷(R))
    Public Const F検索 As Integer = 11 'FunctionKey No(11.検索(R))
    Public Const F実行 As Integer = 12 'FunctionKey No(12.実行(R))
    Public Const F担当 As Integer = 13 'FunctionKey No(13.担当(R))
    Public Const F設定 As Integer = 17 'FunctionKey No(17.設定(R))
#End Region

#Region "パラメータが織りなすさまざまな結果"
    ''' <summary>
    ''' Set by fncInitDB from name master sub 40. 0 makes fncGetSameDataJAN search the given store;
    ''' any other value makes it search store 0. It is also copied to gobjSYOHN.
    ''' </summary>
    Public gintSyohnTenpoLock As Integer = 0
#End Region
    '/**************************************************/
    '/*コントロール名  ：F_Start_Main                 */
    '/*処理概要       ：Start_Form                   */
    '/*備考           ：                             */
    '/**************************************************/
    Function fncStartMain() As Boolean

        Dim strMSG As String = ""

        ' The startup path and program id are given to the common object before pfc共通開始 is called,
        ' so that call sees them.
        gstrAPL_PATH = Application.StartupPath

        gobjCommDB.mstrPATH = gstrAPL_PATH
        gobjCommDB.mstrPGMID = gstrPGMID

        ' On failure the warning says the program will be forced to end, and False is returned
        ' with every Ini global left at its declared default.
        If Not gobjCommDB.pfc共通開始(Nothing) Then

            strMSG = "プログラム開始できませんでした。" + "強制終了いたします。"

            MessageBox.Show(strMSG, "確認", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return False

        Else
            '初期設定(INI)

            gintIni会社 = gobjCommDB.Xml初期設定.Xml会社
            ' These are one-time copies. gintIni会社 becomes the company key in every query below,
            ' which is why fncStartMain must precede fncInitDB and the lookups.
            gintIni店舗 = gobjCommDB.Xml初期設定.Xml店舗
            gstrIni名称 = gobjCommDB.Xml初期設定.Xml名称
            gintIni端末 = gobjCommDB.Xml初期設定.Xml端末
            gstrIni端末名称 = gobjCommDB.Xml初期設定.Xml端末名称
            glngIni担当者 = gobjCommDB.Xml初期設定.Xml担当者
            gintInt複数起動 = gobjCommDB.Xml初期設定.Xml複数起動

            gstrIniオラクル = gobjCommDB.Xml初期設定.Xmlオラクル
            gstrIniCSV_READ_PATH = gobjCommDB.Xml初期設定.XmlCSV_READ_PATH
            gstrIniCSV_READ_PATHLast = gobjCommDB.Xml初期設定.XmlCSV_READ_PATHLast
            gintIniCSV_READ_Last = gobjCommDB.Xml初期設定.XmlCSV_READ_Last
            gstrIniCSV_WRITE_PATH = gobjCommDB.Xml初期設定.XmlCSV_WRITE_PATH
            gstrIniCSV_WRITE_PATHLast = gobjCommDB.Xml初期設定.XmlCSV_WRITE_PATHLast
            gintIniCSV_WRITE_Last = gobjCommDB.Xml初期設定.XmlCSV_WRITE_Last
            gstrIniEXCEL_PATH = gobjCommDB.Xml初期設定.XmlEXCEL_PATH
            gstrIniPDF_PATH = gobjCommDB.Xml初期設定.XmlPDF_PATH
            gstrIniLOG_PATH = gobjCommDB.Xml初期設定.XmlLOG_PATH
            gstrIniLOG = gobjCommDB.Xml初期設定.XmlLOG
            gintIni端末Level = gobjCommDB.Xml初期設定.Xml端末Level
            gintIni担当Level = gobjCommDB.Xml初期設定.Xml担当Level
            gintIniメンテMode = gobjCommDB.Xml初期設定.XmlメンテMode
            gblnIni実行chk = gobjCommDB.Xml初期設定.Xml実行チェック

            gintIniSuperPassWord = gobjCommDB.Xml初期設定.XmlSuperPassWord
            gintIniPrintNo = gobjCommDB.Xml初期設定.XmlPrintNo
            gintIni検索 = gobjCommDB.Xml初期設定.Xml検索
            gintIni処理店舗 = gobjCommDB.Xml初期設定.Xml処理店舗
            gintIni週開始曜日 = gobjCommDB.Xml初期設定.Xml週開始曜日
            gstrIniプリンター = gobjCommDB.Xml初期設定.Xmlプリンター
            gintIni合計検証 = gobjCommDB.Xml初期設定.Xml合計検証
            gintIni複数実行 = gobjCommDB.Xml初期設定.Xml複数実行
            gintIni履歴実行 = gobjCommDB.Xml初期設定.Xml履歴実行
            gintIniMATE = gobjCommDB.Xml初期設定.XmlMATE
            gintIni発仕分配 = gobjCommDB.Xml初期設定.Xml発仕分配
            gintIni伝票変更Pass = gobjCommDB.Xml初期設定.Xml伝票変更Pass
            gintIni伝票削除Pass = gobjCommDB.Xml初期設定.Xml伝票削除Pass
            gintIni下代表示 = gobjCommDB.Xml初期設定.Xml下代表示
        End If

        ' The success path returns True without checking any of the copied values.
        Return True

    End Function

    '/**************************************************/
    '/*コントロール名         ：DB初期化              */
    '/*処理概要         ：なし                        */
    '/*備考         ：                                */
    '/**************************************************/
    Function fncInitDB() As String

        Dim strMsg As String

        ' The connection is opened only when it is Closed, and any other state passes through. An
        ' open failure returns a message. The caller tells success from failure by the empty
        ' string returned at the end.
        If gobjCommDB.mcnnMate.State = ConnectionState.Closed Then
            If Not gobjCommDB.pfcDBOpen() Then
                strMsg = "データベースに接続できませんでした。" + "強制終了いたします。"
                Return strMsg
            End If
        End If

        ' These assignments come after the open, so every master object and form shares the same
        ' connection object that was just opened.
        gobjTanto.mcnnMate = gobjCommDB.mcnnMate
        gobjTenpo.mcnnMate = gobjCommDB.mcnnMate
        gobjSYOHN.mcnnMate = gobjCommDB.mcnnMate
        gobjSiire.mcnnMate = gobjCommDB.mcnnMate
        gobjBumon.mcnnMate = gobjCommDB.mcnnMate
        gobjTaxmf.mcnnMate = gobjCommDB.mcnnMate
        gobjSystem.mcnnMate = gobjCommDB.mcnnMate
        gobjMaker.mcnnMate = gobjCommDB.mcnnMate
        gobjSName.mcnnMate = gobjCommDB.mcnnMate
        gobjHinban.mcnnMate = gobjCommDB.mcnnMate
        gobjHACY.mcnnMate = gobjCommDB.mcnnMate

        gFrmMs_Get.mcnnMate = gobjCommDB.mcnnMate

        mobjDENP_Get.mcnnMate = gobjCommDB.mcnnMate

        gFrmSizePatern.mcnnMate = gobjCommDB.mcnnMate


        ' The two forms take the common object under different member names (mobjCmn and
        ' gobjCommDB). gFrmSizePatern receives only the connection.
        gobjTanto.mobjcommDB = gobjCommDB
        gobjTenpo.mobjcommDB = gobjCommDB
        gobjSYOHN.mobjcommDB = gobjCommDB
        gobjSiire.mobjcommDB = gobjCommDB
        gobjBumon.mobjcommDB = gobjCommDB
        gobjTaxmf.mobjcommDB = gobjCommDB
        gobjSystem.mobjcommDB = gobjCommDB
        gobjMaker.mobjcommDB = gobjCommDB
        gobjSName.mobjcommDB = gobjCommDB
        gobjHinban.mobjcommDB = gobjCommDB
        gobjHACY.mobjcommDB = gobjCommDB

        gFrmMs_Get.mobjCmn = gobjCommDB

        mobjDENP_Get.gobjCommDB = gobjCommDB

        '開始時間設定
        gobjCommDB.pfcGetSysdate()
        ' These are the result fields of the pfcGetSysdate call just made, so they must be read
        ' after it.
        gintSTART_Date = gobjCommDB.mintSYSDATE
        gintSTART_Time = gobjCommDB.mintSYSDATE_Time

        ' The record buffer is cleared, then the company key is put in slot 0, which fncシステム_get
        ' uses as its lookup key.
        With gobjSystem
            .subシステム_Clear_All()

            .mudtSYSTM(0).mintKAISYA = gintIni会社

            'システムマスター取得失敗(20131024 Update)
            If Not .fncシステム_get() Then
                strMsg = "システムマスター情報の取得に失敗しました。" + "強制終了します。"
                Return strMsg
            Else
                ' The rounding mode is taken from the system master's HASU field.
                gint端数処理 = .mudtSYSTM(0).mintHASU

                ' Only a positive HADENGYO overrides gintMaxGYO. 0 or a negative value keeps the
                ' current value.
                If .mudtSYSTM(0).mintHADENGYO > 0 Then
                    gintMaxGYO = .mudtSYSTM(0).mintHADENGYO
                End If

            End If

        End With

        '名称マスター処理 (20131022 Update)
        With gobjSName

            ' Every name-master lookup below reuses slot 0: set company, main 999 and a sub code,
            ' call fncその他名_get, then read VALUE1/VALUE2. The sub codes are 53 (tag), 48 (JAN
            ' prefix), 49 (color name type), 50 (size name type), 40 (store lock) and 88 (name
            ' enable).
            .mudtSNAME(0).mintKAISYA = gintIni会社
            .mudtSNAME(0).mintMAIN = 999
            .mudtSNAME(0).mlngSUB = 53

            ' The flag is reset before the lookup, so a failed read or a VALUE1 of zero or less
            ' leaves it False.
            gblnTagEnable = False
            If gobjSName.fncその他名_get() Then
                If gobjSName.mudtSNAME(0).mdecVALUE1 > 0 Then
                    gblnTagEnable = True
                End If
            End If

            ' The JAN prefix is loaded and validated only when the tag flag is on. Otherwise
            ' gintJan1Hedda is neither read nor checked here.
            If gblnTagEnable Then
                With gobjSName

                    .mudtSNAME(0).mintKAISYA = gintIni会社
                    .mudtSNAME(0).mintMAIN = 999
                    .mudtSNAME(0).mlngSUB = 48

                    'ＪＡＮ先頭2桁の設定
                    gintJan1Hedda = 0
                    ' Both prefixes are zeroed first, so a failed read leaves 0, which the length
                    ' check below rejects.
                    gintJan2Hedda = 0
                    If gobjSName.fncその他名_get() Then
                        ' VALUE1 and VALUE2 are Decimals converted to Integer by implicit
                        ' rounding.
                        gintJan1Hedda = .mudtSNAME(0).mdecVALUE1
                        gintJan2Hedda = .mudtSNAME(0).mdecVALUE2
                    End If

                    ' This checks decimal text length. 45 gives "45" and passes, while 5 or a
                    ' failed read's 0 gives one character and aborts start-up with the message.
                    If CStr(gintJan1Hedda).Length <> 2 Then
                        strMsg = "ＪＡＮコード作成パラメータ(先頭２桁）が不正です。" + vbNewLine & _
                                 "              強制終了いたします。"
                        Return strMsg
                    End If
                End With
            End If


            '==色名称のタイプ　0:従来 1:コード＋名称"(3)赤"のフォーマット
            .mudtSNAME(0).mintKAISYA = gintIni会社
            .mudtSNAME(0).mintMAIN = 999
            .mudtSNAME(0).mlngSUB = 49
            gblnColorNameType = False
            ' And, not AndAlso, is used, so both operands are evaluated. The flag becomes True
            ' only when the get succeeds and VALUE1 is positive.
            If gobjSName.fncその他名_get And (gobjSName.mudtSNAME(0).mdecVALUE1 > 0) Then
                gblnColorNameType = True
            End If

            '==サイズ名称のタイプ　0:従来 1:コード＋名称"2:(L)"のフォーマット
            .mudtSNAME(0).mintKAISYA = gintIni会社
            .mudtSNAME(0).mintMAIN = 999
            .mudtSNAME(0).mlngSUB = 50
            gblnSizeNameType = False
            ' Same pattern as the color flag, using sub 50.
            If gobjSName.fncその他名_get And (gobjSName.mudtSNAME(0).mdecVALUE1 > 0) Then
                gblnSizeNameType = True
            End If

            'gintSyohnTenpoLock
            .mudtSNAME(0).mintKAISYA = gintIni会社
            .mudtSNAME(0).mintMAIN = 999
            .mudtSNAME(0).mlngSUB = 40
            gintSyohnTenpoLock = 0
            If gobjSName.fncその他名_get Then
                ' Only VALUE1 is used, converted to Integer. A failed read leaves the lock at 0,
                ' meaning per-store searches.
                gintSyohnTenpoLock = .mudtSNAME(0).mdecVALUE1
            End If
            ' Copied to the product master so that its own checks use the same lock mode.
            gobjSYOHN.mintSyohnTenpoLock = gintSyohnTenpoLock

            .mudtSNAME(0).mintKAISYA = gintIni会社
            .mudtSNAME(0).mintMAIN = 999
            .mudtSNAME(0).mlngSUB = 88
            gblnNameEnable = False
            ' Sub 88 sets gblnNameEnable on the same success-and-positive rule as the other flags.
            If gobjSName.fncその他名_get And (gobjSName.mudtSNAME(0).mdecVALUE1 > 0) Then
                gblnNameEnable = True
            End If

        End With

        ' An empty string means success. Any other return value is an error message to show before
        ' ending.
        Return ""

    End Function

    Function fncGetNewJAN() As Long

        Dim intRtn As Integer
        Dim lngJAN As Long = 0

        intRtn = 0
        ' Each pass draws the next label sequence number. A number whose JAN fails fncＪＡＮ_Chk_Add,
        ' or whose JAN already exists, is skipped. The loop has no retry limit.
        Do
            gobjCommDB.pfcGetLabelSEQ_999()

            ' With prefix 45 and sequence 123, this gives 45 × 10000000000 + 123 = 450000000123.
            ' The literal is a Long, so the product is computed as Long and does not overflow
            ' Integer.
            gobj共通JAN.mlngInJAN = gintJan1Hedda * 10000000000 + gobjCommDB.mintLabelSEQ_999

            If gobj共通JAN.fncＪＡＮ_Chk_Add Then

                lngJAN = gobj共通JAN.mlngOutJAN
                ' A count of 0 means the code is free and is returned. -1 means the query failed
                ' and 0 is returned. Any positive count goes round again.
                intRtn = CheckJanExist(lngJAN)
                If intRtn = 0 Then
                    Exit Do
                ElseIf intRtn = -1 Then
                    Return 0
                End If
            End If
        Loop

        Return lngJAN

    End Function

    Function CheckJanExist(lngJan As Long) As Integer

        Dim strSql As String = ""
        Dim objCmd As OracleClient.OracleCommand
        Dim objRd As OracleClient.OracleDataReader
        Dim intRtn As Integer = 0

        objRd = Nothing
        objCmd = New OracleClient.OracleCommand

        ' Counts SYOHN rows with this company and code across all stores, with no DELDATE filter,
        ' so deleted rows also count as taken. Both values are numeric and are concatenated
        ' unquoted.
        strSql = strSql & "" _
               & "select count(*) from SYOHN"

        strSql = strSql & " where KAISYA  = " & gintIni会社.ToString

        strSql = strSql & "   and CD = " & lngJan.ToString

        Try

            With objCmd
                .CommandText = strSql
                .Connection = gobjCommDB.mcnnMate
            End With

            objRd = objCmd.ExecuteReader

            If objRd.Read Then
                ' The count from the first column is converted to Integer. With no row read,
                ' intRtn stays 0.
                intRtn = objRd(0)
            End If

        Catch ex As Exception

            ' A failing query is logged with its SQL, and -1 tells the caller the result is
            ' unknown.
            gobjCommDB.psbログ出力ERR(gstrPGMID, strSql, Nothing)
            intRtn = -1

        End Try

        ' The reader is closed here after the Try, so it is closed whether or not the query threw.
        If (objRd IsNot Nothing) Then
            If Not objRd.IsClosed Then
                objRd.Close()
            End If
        End If

        Return intRtn

    End Function

    Function fncGetJAN_Flag(intTenpo As Integer, lngJAN As Long) As Integer

        ' The keys are set on the shared gobjSYOHN and remain there after the call. The result is
        ' 1 when fncSyohn_Check returns True for company, store and code, otherwise 2.
        With gobjSYOHN
            .mintKaisya = gintIni会社
            .mintTenpo = intTenpo
            .mlngCd = lngJAN
            If .fncSyohn_Check = True Then
                Return 1
            Else
                Return 2
            End If
        End With

    End Function

    ''' <summary>
    ''' Returns the CD of an undeleted SYOHN row matching the detail's maker, hinban, bumon, color,
    ''' size and four price fields. It returns 0 when none matches and -1 when the query fails.
    ''' </summary>
    Function fncGetSameDataJAN(udtM As clsHACY.ClsHACY.Data_M, intTenpo As Integer) As Long

        Dim strSql As String = ""
        Dim objCmd As OracleClient.OracleCommand
        Dim objRd As OracleClient.OracleDataReader
        Dim lngRtn As Long = 0

        objCmd = New OracleClient.OracleCommand

#Region "==SQL文作成=="

        strSql = strSql & " select CD from SYOHN"

        strSql = strSql & " where KAISYA = " & gintIni会社.ToString
        ' This mirrors gintSyohnTenpoLock: 0 searches the given store, and anything else searches
        ' the shared store 0.
        If gintSyohnTenpoLock = 0 Then
            strSql = strSql & "   and TENPO = " & intTenpo.ToString
        Else
            strSql = strSql & "   and TENPO = 0"
        End If
        strSql = strSql & "   and MAKER = " & udtM.intMAKER.ToString
        ' The three text fields are bound as parameters, with Nothing sent as an empty string. The
        ' numeric and price fields are concatenated via ToString.
        strSql = strSql & "   and HINBAN = :HINBAN"
        strSql = strSql & "   and BUMON = " & udtM.intBUMON.ToString
        strSql = strSql & "   and COLOR = :COLOR"
        strSql = strSql & "   and SSIZE = :SSIZE"
        strSql = strSql & "   and UKIN = " & udtM.decUKIN.ToString
        strSql = strSql & "   and DKIN = " & udtM.decDKIN.ToString
        strSql = strSql & "   and UKINS = " & udtM.decUKINS.ToString
        strSql = strSql & "   and DKINS = " & udtM.decDKINS.ToString
        strSql = strSql & "   and DELDATE = 0"
        ' ROWNUM = 1 stops at the first matching row, and the query sets no order for which one
        ' that is.
        strSql = strSql & "   and ROWNUM = 1"

        objCmd.Parameters.AddWithValue("HINBAN", If(udtM.strHINBAN, ""))
        objCmd.Parameters.AddWithValue("COLOR", If(udtM.strCOLONAME, ""))
        objCmd.Parameters.AddWithValue("SSIZE", If(udtM.strSIZENAME, ""))

#End Region

        Try

            With objCmd
                .CommandText = strSql
                .Connection = gobjCommDB.mcnnMate
            End With

            objRd = objCmd.ExecuteReader

            If objRd.Read Then
                ' CD is converted to Long. If no row is read, lngRtn stays 0, meaning no matching
                ' product.
                lngRtn = objRd(0)
            End If
            objRd.Close()

        Catch ex As Exception

            gobjCommDB.psbログ出力ERR(gstrPGMID, strSql, Nothing)
            ' -1 lets callers tell a query error apart from 0, which means not found.
            lngRtn = -1
        End Try

        Return lngRtn


    End Function


End Module
