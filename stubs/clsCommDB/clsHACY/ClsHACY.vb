' Stand-in for clsHACY.ClsHACY (the maker's order-slip class, table HACY: one record per slip line
' MGYO and size position MPOS; a new JAN (intJAN_Flag 2) is registered in SYOHN; a change updates the stored records by GYO).
Imports System.Linq
Imports System.Reflection

Namespace clsHACY

    Public Class ClsHACY

        Public Structure Data_Key
            Public intKAISYA As Integer
            Public intS_DATE As Integer         '処理日付 yyyymmdd
            Public intTENPO As Integer
            Public intKUBN As Integer           '区分
            Public intSIIRE As Integer
            Public intDENP As Integer           '伝票番号
        End Structure

        ''' <summary>１レコード（行 MGYO・サイズ位置 MPOS）。intLine, intchkDelete, intSIENDDATE 以外は同名の列（接頭辞を除く）に保存</summary>
        Public Structure Data_M
            Public intLine As Integer
            Public intchkDelete As Integer      '1 = 削除行（保存しない）
            Public intGYO As Integer            'レコード番号（0 = 未保存）
            Public intMGYO As Integer
            Public intMPOS As Integer
            Public intNDATE As Integer
            Public intNDATE1 As Integer
            Public lngTANTO As Long
            Public intITAK As Integer
            Public intMAKER As Integer
            Public intBUMON As Integer
            Public intTOKUBAI As Integer
            Public intTAXKUBN As Integer
            Public intSIRTAX As Integer
            Public strHINBAN As String
            Public strNAME As String
            Public intKISETU As Integer
            Public intKIKAKCD1 As Integer
            Public intKIKAKCD2 As Integer
            Public intKIKAKCD3 As Integer
            Public intKIKAKCD4 As Integer
            Public intKIKAKCD5 As Integer
            Public intKIKAKCD6 As Integer
            Public intHINKUBN1 As Integer
            Public intHINKUBN2 As Integer
            Public intCOLONO As Integer
            Public strCOLONAME As String
            Public intSIZEPAT As Integer
            Public intSIZENO As Integer
            Public strSIZENAME As String
            Public decKOSU As Decimal
            Public intIRISUU As Integer
            Public decUKIN As Decimal
            Public decUKINS As Decimal
            Public decDKIN As Decimal
            Public decDKINS As Decimal
            Public intGENKA As Integer
            Public intPRES As Integer
            Public decTEIKA As Decimal
            Public intSIDATE As Integer
            Public decSIKOSU As Decimal
            Public intSIDENP As Integer
            Public intSENDDATE As Integer
            Public intSIENDDATE As Integer      '読込時 = SENDDATE
            Public intLABELNO As Integer
            Public intHINBAN_Flag As Integer
            Public lngJAN As Long
            Public intJAN_Flag As Integer       '0 無 / 1 既存JAN / 2 新規JAN
            Public intTAG_Flag As Integer
            Public decTAGKOSU As Decimal
            Public decTAGTEIKA As Decimal
            Public strHINKUBNNM As String
            Public strKISETUNM As String
            Public strBumonNm As String
            Public intHAKUBN As Integer
            Public intHAHOU As Integer
            Public strMEMO1 As String
            Public strMEMO2 As String
        End Structure

        Public mcnnMate As OracleConnection
        Public mobjcommDB As clsCommDB.mclsCommDB

        Public mintKaisya As Integer
        Public mintTNMTNO As Integer            '端末
        Public mlngTANTO As Long
        Public mstrPGMID As String = ""
        Public mudtKey As Data_Key
        Public mudtM() As Data_M = New Data_M(0) {}
        Public mintM_Raed_Max As Integer
        Public mintM_udt_Max As Integer

        Private Const C_KEY As String = " where KAISYA = :KAISYA and S_DATE = :S_DATE and TENPO = :TENPO and KUBN = :KUBN and SIIRE = :SIIRE and DENP = :DENP"

        ''' <summary>列名 → Data_M のフィールド（接頭辞 int/dec/str/lng を除いた名前）</summary>
        Private Shared ReadOnly mdicCol As Dictionary(Of String, FieldInfo) = fncColumns()

        Private Shared Function fncColumns() As Dictionary(Of String, FieldInfo)
            Dim dic As New Dictionary(Of String, FieldInfo)
            For Each f As FieldInfo In GetType(Data_M).GetFields()
                Select Case f.Name
                    Case "intLine", "intchkDelete", "intSIENDDATE"
                    Case Else
                        dic.Add(f.Name.Substring(3).ToUpperInvariant, f)
                End Select
            Next
            Return dic
        End Function

        Private Function fncCmd(ByVal strSql As String, ByVal trn As OracleTransaction) As OracleCommand
            Dim objCmd As New OracleCommand(strSql, mcnnMate)
            objCmd.Transaction = trn
            With objCmd.Parameters
                .AddWithValue("KAISYA", mintKaisya)
                .AddWithValue("S_DATE", mudtKey.intS_DATE)
                .AddWithValue("TENPO", mudtKey.intTENPO)
                .AddWithValue("KUBN", mudtKey.intKUBN)
                .AddWithValue("SIIRE", mudtKey.intSIIRE)
                .AddWithValue("DENP", mudtKey.intDENP)
            End With
            Return objCmd
        End Function

        Private Sub subErr(ByVal strSql As String, ByVal ex As Exception)
            If mobjcommDB IsNot Nothing Then mobjcommDB.psbログ出力ERR(mstrPGMID, strSql, ex)
        End Sub

        ''' <summary>伝票キー mudtKey のレコード数（エラー時 -1）</summary>
        Public Function FncHACYU_Check(ByVal blnLock As Boolean) As Integer
            Dim strSql As String = "select count(*) from HACY" & C_KEY
            Try
                Return CInt(fncCmd(strSql, Nothing).ExecuteScalar)
            Catch ex As Exception
                subErr(strSql, ex)
                Return -1
            End Try
        End Function

        ''' <summary>伝票キー mudtKey の全レコードを MGYO, MPOS 順に mudtM(1…mintM_Raed_Max) へ読む</summary>
        Public Function FncHACYU_DATA_Get(ByVal intMode As Integer) As Boolean
            Dim strSql As String = "select * from HACY" & C_KEY & " order by MGYO, MPOS, GYO"
            Dim lstM As New List(Of Data_M)
            mintM_Raed_Max = 0
            mudtM = New Data_M(0) {}
            Try
                Dim objRd As OracleDataReader = fncCmd(strSql, Nothing).ExecuteReader
                Do While objRd.Read
                    Dim objM As ValueType = New Data_M   ' ValueType: VB copies boxed structures held in Object variables
                    For Each kv As KeyValuePair(Of String, FieldInfo) In mdicCol
                        Dim objValue As Object = objRd(kv.Key)
                        If kv.Value.FieldType Is GetType(Decimal) Then
                            objValue = clsCommDB.fncDec(objValue)
                        Else
                            objValue = Convert.ChangeType(objValue, kv.Value.FieldType)
                        End If
                        kv.Value.SetValue(objM, objValue)
                    Next
                    Dim udtM As Data_M = DirectCast(objM, Data_M)
                    udtM.intLine = lstM.Count + 1
                    udtM.intSIENDDATE = udtM.intSENDDATE
                    lstM.Add(udtM)
                Loop
                objRd.Close()
            Catch ex As Exception
                subErr(strSql, ex)
                Return False
            End Try
            mudtKey.intKAISYA = mintKaisya
            mintM_Raed_Max = lstM.Count
            ReDim mudtM(mintM_Raed_Max)
            lstM.CopyTo(mudtM, 1)
            Return True
        End Function

        Public Function FncHACYU_Insert_Syori() As Boolean
            Return fncWrite(True, False)
        End Function

        ''' <summary>mudtM(1…mintM_udt_Max) で伝票を更新: GYO > 0 は保存済みレコードを更新（削除行は削除）、GYO = 0 は最大 GYO の次で追加</summary>
        Public Function FncHACYU_Update_Syori() As Boolean
            Return fncWrite(True, True)
        End Function

        Public Function FncHACYU_Delete_Syori() As Boolean
            Return fncWrite(False, False)
        End Function

        ''' <summary>１トランザクションで mudtM の書込（blnWrite: 登録、blnUpdate なら GYO による更新）か伝票の削除、新規JANの商品登録</summary>
        Private Function fncWrite(ByVal blnWrite As Boolean, ByVal blnUpdate As Boolean) As Boolean
            Dim strSql As String = ""
            Dim trn As OracleTransaction = Nothing
            Try
                trn = mcnnMate.BeginTransaction
                If Not blnWrite Then
                    strSql = "delete from HACY" & C_KEY
                    fncCmd(strSql, trn).ExecuteNonQuery()
                Else
                    Dim strCols As String = String.Join(", ", mdicCol.Keys)
                    Dim strSql追加 As String = "insert into HACY (KAISYA, S_DATE, TENPO, KUBN, SIIRE, DENP, " & strCols &
                        ", PGMID, INDATE, INTIME, INTANTO, INTNMTNO) values (:KAISYA, :S_DATE, :TENPO, :KUBN, :SIIRE, :DENP, :" &
                        String.Join(", :", mdicCol.Keys) &
                        ", :PGMID, TO_CHAR(SYSDATE, 'YYYYMMDD'), TO_CHAR(SYSDATE, 'HH24MISS'), :INTANTO, :INTNMTNO)"
                    ' 更新は 登録時の発注区分・発注方法・メモ２・登録日時・登録者を残す
                    Dim strSql更新 As String = "update HACY set " &
                        String.Join(", ", mdicCol.Keys.Except({"GYO", "HAKUBN", "HAHOU", "MEMO2"}).Select(Function(k) k & " = :" & k)) &
                        ", PGMID = :PGMID" & C_KEY & " and GYO = :GYO"
                    Dim intTenpoSyohn As Integer = fncSyohnTenpo(trn)
                    Dim intGYO As Integer = 0
                    If blnUpdate Then
                        strSql = "select NVL(MAX(GYO), 0) from HACY" & C_KEY
                        intGYO = CInt(fncCmd(strSql, trn).ExecuteScalar)
                    End If
                    For i As Integer = 1 To mintM_udt_Max
                        Dim intGYO保存 As Integer = If(blnUpdate, mudtM(i).intGYO, 0)
                        If mudtM(i).intchkDelete = 1 Then
                            If intGYO保存 > 0 Then
                                strSql = "delete from HACY" & C_KEY & " and GYO = :GYO"
                                Dim objDel As OracleCommand = fncCmd(strSql, trn)
                                objDel.Parameters.AddWithValue("GYO", intGYO保存)
                                objDel.ExecuteNonQuery()
                            End If
                            Continue For
                        End If
                        Dim objM As ValueType = mudtM(i)
                        If intGYO保存 = 0 Then intGYO += 1
                        strSql = If(intGYO保存 > 0, strSql更新, strSql追加)
                        Dim objCmd As OracleCommand = fncCmd(strSql, trn)
                        For Each kv As KeyValuePair(Of String, FieldInfo) In mdicCol
                            Dim objValue As Object = kv.Value.GetValue(objM)
                            If kv.Key = "GYO" Then objValue = If(intGYO保存 > 0, intGYO保存, intGYO)
                            If kv.Key = "MEMO1" AndAlso intGYO = 1 Then objValue = mudtM(1).strMEMO1
                            If objValue Is Nothing Then objValue = ""
                            objCmd.Parameters.AddWithValue(kv.Key, objValue)
                        Next
                        objCmd.Parameters.AddWithValue("PGMID", If(mstrPGMID, ""))
                        objCmd.Parameters.AddWithValue("INTANTO", mlngTANTO)
                        objCmd.Parameters.AddWithValue("INTNMTNO", mintTNMTNO)
                        objCmd.ExecuteNonQuery()

                        If mudtM(i).intJAN_Flag = 2 AndAlso mudtM(i).lngJAN > 0 Then
                            strSql = "insert into SYOHN (KAISYA, TENPO, CD, MAKER, HINBAN, NM, BUMON, KISETU, COLONO, COLOR, SIZENO, SSIZE," &
                                     " SIZEPAT, SIIRE, LABELNO, TEIKA, UKIN, DKIN, UKINS, DKINS, INDATE, DELDATE)" &
                                     " select :KAISYA, :STENPO, :CD, :MAKER, :HINBAN, :NM, :BUMON, :KISETU, :COLONO, :COLOR, :SIZENO, :SSIZE," &
                                     " :SIZEPAT, :SIIRE, :LABELNO, :TEIKA, :UKIN, :DKIN, :UKINS, :DKINS, TO_CHAR(SYSDATE, 'YYYYMMDD'), 0 from DUAL" &
                                     " where not exists (select 1 from SYOHN where KAISYA = :KAISYA and TENPO = :STENPO and CD = :CD)"
                            objCmd = fncCmd(strSql, trn)
                            With mudtM(i)
                                objCmd.Parameters.AddWithValue("STENPO", intTenpoSyohn)
                                objCmd.Parameters.AddWithValue("CD", .lngJAN)
                                objCmd.Parameters.AddWithValue("MAKER", .intMAKER)
                                objCmd.Parameters.AddWithValue("HINBAN", If(.strHINBAN, ""))
                                objCmd.Parameters.AddWithValue("NM", If(.strNAME, ""))
                                objCmd.Parameters.AddWithValue("BUMON", .intBUMON)
                                objCmd.Parameters.AddWithValue("KISETU", .intKISETU)
                                objCmd.Parameters.AddWithValue("COLONO", .intCOLONO)
                                objCmd.Parameters.AddWithValue("COLOR", If(.strCOLONAME, ""))
                                objCmd.Parameters.AddWithValue("SIZENO", .intSIZENO)
                                objCmd.Parameters.AddWithValue("SSIZE", If(.strSIZENAME, ""))
                                objCmd.Parameters.AddWithValue("SIZEPAT", .intSIZEPAT)
                                objCmd.Parameters.AddWithValue("LABELNO", .intLABELNO)
                                objCmd.Parameters.AddWithValue("TEIKA", .decTEIKA)
                                objCmd.Parameters.AddWithValue("UKIN", .decUKIN)
                                objCmd.Parameters.AddWithValue("DKIN", .decDKIN)
                                objCmd.Parameters.AddWithValue("UKINS", .decUKINS)
                                objCmd.Parameters.AddWithValue("DKINS", .decDKINS)
                            End With
                            objCmd.ExecuteNonQuery()
                        End If
                    Next
                End If
                trn.Commit()
                Return True
            Catch ex As Exception
                subErr(strSql, ex)
                Try
                    If trn IsNot Nothing Then trn.Rollback()
                Catch
                End Try
                Return False
            End Try
        End Function

        ''' <summary>商品を登録する店舗: 名称マスター 999/40 の VALUE1 が 0（または無し）なら伝票の店舗、それ以外は 0（全店共通）</summary>
        Private Function fncSyohnTenpo(ByVal trn As OracleTransaction) As Integer
            Dim objCmd As New OracleCommand("select VALUE1 from SNAME where KAISYA = :KAISYA and MAIN = 999 and SUB = 40", mcnnMate)
            objCmd.Transaction = trn
            objCmd.Parameters.AddWithValue("KAISYA", mintKaisya)
            Dim objValue As Object = objCmd.ExecuteScalar
            If objValue Is Nothing OrElse IsDBNull(objValue) OrElse CDec(objValue) = 0 Then Return mudtKey.intTENPO
            Return 0
        End Function

    End Class

End Namespace
