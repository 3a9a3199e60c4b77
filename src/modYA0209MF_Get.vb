''' <summary>
''' Loads master lists for the company in gintIni会社 into module-level DataTables keyed on a CD
''' column with an NM name column, and can bind a ComboBox to them so it shows NM. Each loader sets
''' up its table's schema only on the first call and then passes the table to its data object to
''' fill, so later calls reuse the same table. The store, supplier, staff and department loaders
''' also give mobjDENP_Get its own copy holding only the rows not deleted. fncGetNM_MyTable turns a
''' code back into its name through the CD key of such a table.
''' </summary>
Module modYA0209MF_Get
    ''' <summary>
    ''' Returned by fncGetNM_MyTable when a table is given but has no row for the code; a missing
    ''' table gives an empty string instead.
    ''' </summary>
    Public Const C_NM_NG As String = "未登録"

    ''' <summary>
    ''' subMF_Index_Get_Tenpo creates this on its first call, then passes the same instance to the
    ''' fill call on each later call.
    ''' </summary>
    Public gdtbTENPO As DataTable           '店舗TABLE
    Public gdtbSIIRE As DataTable           '仕入先TABLE
    Public gdtbTANTO As DataTable           '担当者TABLE
    Public gdtbBUMON As DataTable           '部門TABLE
    Public gdtbMAKER As DataTable           'メーカーTABLE
    Public gdtbColor As DataTable           'カラーTABLE
    Public gdtbSIZE  As DataTable           'サイズパターンTABLE
    Public gdtb季節 As DataTable            'その他名称（季節分類）TABLE

    ''' <summary>
    '''　店舗を取得
    ''' </summary>
    ''' <param name="ctrl">表示先コンボボックス</param>
    Public Sub subMF_Index_Get_Tenpo(Optional ByRef ctrl As ComboBox = Nothing)
        Dim dataview1 As DataView
        Dim rowview As DataRowView
        Dim colKey(0) As DataColumn

        ' The schema is set up only once. The primary key on CD is what lets fncGetNM_MyTable use
        ' Rows.Find, which throws on a table without a key.
        If gdtbTENPO Is Nothing = True Then
            gdtbTENPO = New DataTable
            colKey(0) = gdtbTENPO.Columns.Add("CD", gTypeInt)
            gdtbTENPO.PrimaryKey = colKey
            gdtbTENPO.Columns.Add("NM", gTypeString)
        End If
        With gobjTenpo
            .mintKAISYA = gintIni会社
            .fncSQL_DataTable_Index_Get(gdtbTENPO)
        End With
        'コピーを作成
        mobjDENP_Get.gdtbTENPO = gdtbTENPO.Clone
        ' DefaultView shows current rows only, so rows marked Deleted in gdtbTENPO are skipped.
        ' ImportRow copies each row's values, so the copy does not follow later edits to
        ' gdtbTENPO.
        dataview1 = gdtbTENPO.DefaultView
        For Each rowview In dataview1
            '未削除の行のみコピー
            mobjDENP_Get.gdtbTENPO.ImportRow(rowview.Row)
        Next

        If ctrl Is Nothing = False Then
            With ctrl
                ' The control is bound to the shared table itself, not to the copy, so it shows
                ' whatever gdtbTENPO holds later.
                .DataSource = gdtbTENPO
                .DisplayMember = "NM"
            End With
        End If
    End Sub

    ''' <summary>
    '''　仕入先を取得
    ''' </summary>
    ''' <param name="ctrl">表示先コンボボックス</param>
    Public Sub subMF_Index_Get_Siire(Optional ByRef ctrl As ComboBox = Nothing)
        Dim dataview1 As DataView
        Dim rowview As DataRowView
        Dim colKey(0) As DataColumn

        If gdtbSIIRE Is Nothing = True Then
            gdtbSIIRE = New DataTable
            colKey(0) = gdtbSIIRE.Columns.Add("CD", gTypeInt)
            gdtbSIIRE.PrimaryKey = colKey
            gdtbSIIRE.Columns.Add("NM", gTypeString)
        End If
        With gobjSiire
            .mintKAISYA = gintIni会社
            .fncSQL_DataTable_Index_Get(gdtbSIIRE)
        End With
        'コピーを作成
        mobjDENP_Get.gdtbSIIRE = gdtbSIIRE.Clone
        dataview1 = gdtbSIIRE.DefaultView
        For Each rowview In dataview1
            '未削除の行のみコピー
            mobjDENP_Get.gdtbSIIRE.ImportRow(rowview.Row)
        Next
        If ctrl Is Nothing = False Then
            With ctrl
                .DataSource = gdtbSIIRE
                .DisplayMember = "NM"
            End With
        End If
    End Sub

    ''' <summary>
    '''　作成者（担当者）を取得
    ''' </summary>
    ''' <param name="ctrl">表示先コンボボックス</param>
    Public Sub subMF_Index_Get_Tanto(Optional ByRef ctrl As ComboBox = Nothing)
        Dim dataview1 As DataView
        Dim rowview As DataRowView
        Dim colKey(0) As DataColumn

        If gdtbTANTO Is Nothing = True Then
            gdtbTANTO = New DataTable
            ' CD is created here with gTypeLong, unlike the other tables built in this module,
            ' which use gTypeInt.
            colKey(0) = gdtbTANTO.Columns.Add("CD", gTypeLong)
            gdtbTANTO.PrimaryKey = colKey
            gdtbTANTO.Columns.Add("NM", gTypeString)
        End If
        With gobjTanto
            .mintKAISYA = gintIni会社
            .fncSQL_DataTable_Index_Get(gdtbTANTO)
        End With
        'コピーを作成
        mobjDENP_Get.gdtbTANTO = gdtbTANTO.Clone
        dataview1 = gdtbTANTO.DefaultView
        For Each rowview In dataview1
            '未削除の行のみコピー
            mobjDENP_Get.gdtbTANTO.ImportRow(rowview.Row)
        Next
        If ctrl Is Nothing = False Then
            With ctrl
                .DataSource = gdtbTANTO
                .DisplayMember = "NM"
            End With
        End If
    End Sub

    ''' <summary>
    '''　部門を取得
    ''' </summary>
    ''' <param name="ctrl">表示先コンボボックス</param>
    Public Sub subMF_Index_Get_Bumon(Optional ByRef ctrl As ComboBox = Nothing)
        Dim dataview1 As DataView
        Dim rowview As DataRowView
        Dim colKey(0) As DataColumn

        If gdtbBUMON Is Nothing = True Then
            gdtbBUMON = New DataTable
            colKey(0) = gdtbBUMON.Columns.Add("CD", gTypeInt)
            gdtbBUMON.PrimaryKey = colKey
            gdtbBUMON.Columns.Add("NM", gTypeString)
        End If
        With gobjBumon
            .mintKaisya = gintIni会社
            .fncSQL_DataTable_Index_Get(gdtbBUMON)
        End With
        'コピーを作成
        mobjDENP_Get.gdtbBUMON = gdtbBUMON.Clone
        dataview1 = gdtbBUMON.DefaultView
        For Each rowview In dataview1
            '未削除の行のみコピー
            mobjDENP_Get.gdtbBUMON.ImportRow(rowview.Row)
        Next
        If ctrl Is Nothing = False Then
            With ctrl
                .DataSource = gdtbBUMON
                .DisplayMember = "NM"
            End With
        End If
    End Sub

    ''' <summary>
    '''　メーカーを取得
    ''' </summary>
    ''' <param name="ctrl">表示先コンボボックス</param>
    Public Sub subMF_Index_Get_Maker(Optional ByRef ctrl As ComboBox = Nothing)
        Dim colKey(0) As DataColumn

        If gdtbMAKER Is Nothing = True Then
            gdtbMAKER = New DataTable
            colKey(0) = gdtbMAKER.Columns.Add("CD", gTypeInt)
            gdtbMAKER.PrimaryKey = colKey
            gdtbMAKER.Columns.Add("NM", gTypeString)
        End If
        ' Unlike the store, supplier, staff and department loaders, this one gives no copy to
        ' mobjDENP_Get.
        With gobjMaker
            .mintKaisya = gintIni会社
            .fncSQL_DataTable_Index_Get(gdtbMAKER)
        End With
        If ctrl Is Nothing = False Then
            With ctrl
                .DataSource = gdtbMAKER
                .DisplayMember = "NM"
            End With
        End If
    End Sub
    '''<summary>その他名取得処理</summary>
    ''' <param name="ctrl">表示先コンボボックス</param>
    Public Sub subMF_Index_Get_その他名(ByRef dtb As DataTable,
                                        ByVal intMainKey As Integer,
                                        Optional ByRef ctrl As ComboBox = Nothing)
        Dim colKey(0) As DataColumn
        ' The fill call below always gets these fixed bounds of 1 and 0 along with intMainKey.
        Dim lngSKEY As Long = 1
        Dim lngEKEY As Long = 0

        ' dtb is ByRef, so a table created here is assigned back to the caller's variable. For
        ' example, passing a gdtb季節 that is Nothing leaves it holding a new keyed table.
        If dtb Is Nothing = True Then
            dtb = New DataTable
            colKey(0) = dtb.Columns.Add("CD", gTypeInt)
            dtb.PrimaryKey = colKey
            dtb.Columns.Add("NM", gTypeString)
        End If

        With gobjSName
            .mintKaisya = gintIni会社
            .fncMainDBTable(dtb, intMainKey, lngSKEY, lngEKEY)
        End With

        If ctrl Is Nothing = False Then
            With ctrl
                .DataSource = dtb
                .DisplayMember = "NM"
            End With
        End If
    End Sub


    ''' <summary>
    ''' DataTable変換取得
    ''' </summary>
    ''' <param name="dtb">型変換対象DataTable</param>
    ''' <param name="objCD">コード</param>
    ''' <returns>取得結果</returns>
    Public Function fncGetNM_MyTable(dtb As DataTable, objCD As Object) As String
        Dim strNM As String = C_NM_NG                   '取得値
        Dim objKey(0) As Object                         '検索キー
        Dim rowS As DataRow                             '検索結果

        ' With no table the result is an empty string rather than C_NM_NG.
        If dtb Is Nothing Then
            Return ("")
        End If

        'データキー設定
        objKey(0) = objCD

        ' Find matches objCD against the CD primary key. For example, with a row of CD 5 and NM
        ' "Main", code 5 returns "Main" and code 6 returns C_NM_NG.
        rowS = dtb.Rows.Find(objKey)
        If rowS Is Nothing = False Then
            strNM = rowS.Item("NM").ToString
        End If
        Return (strNM)
    End Function

End Module
