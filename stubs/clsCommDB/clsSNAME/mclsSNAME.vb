' Stand-in for clsSNAME.mclsSNAME (the maker's name master class, table SNAME: MAIN/SUB keys,
' name, VALUE1/VALUE2; MAIN 3 seasons, 8 colours, 701-799 size patterns, 999 parameters).
Namespace clsSNAME

    Public Class mclsSNAME
        Public Structure Data
            Public mintKAISYA As Integer
            Public mintMAIN As Integer
            Public mlngSUB As Long
            Public mdecVALUE1 As Decimal
            Public mdecVALUE2 As Decimal
        End Structure

        Public Const C_MAX_SIZE As Integer = 10

        Public mcnnMate As OracleConnection
        Public mobjcommDB As clsCommDB.mclsCommDB

        Public mintKAISYA As Integer
        Public mintFromMain As Integer = 700
        Public mintToMain As Integer = 799
        Public mudtSNAME() As Data = New Data(0) {}

        ''' <summary>mudtSNAME(0) の会社・MAIN・SUB の名称と値を mudtSNAME(0) へ取得（無ければFalse）</summary>
        Public Function fncその他名_get() As Boolean
            Dim strSql As String = "select VALUE1, VALUE2 from SNAME where KAISYA = :KAISYA and MAIN = :MAIN and SUB = :SUB"
            Try
                With mudtSNAME(0)
                    Dim objRd As OracleDataReader = clsCommDB.fncCmd(mcnnMate, strSql, "KAISYA", .mintKAISYA, "MAIN", .mintMAIN, "SUB", .mlngSUB).ExecuteReader
                    Dim blnRtn As Boolean = objRd.Read
                    If blnRtn Then
                        .mdecVALUE1 = clsCommDB.fncDec(objRd("VALUE1"))
                        .mdecVALUE2 = clsCommDB.fncDec(objRd("VALUE2"))
                    Else
                        .mdecVALUE1 = 0
                        .mdecVALUE2 = 0
                    End If
                    objRd.Close()
                    Return blnRtn
                End With
            Catch ex As Exception
                clsCommDB.subErr(mobjcommDB, strSql, ex)
                Return False
            End Try
        End Function

        ''' <summary>MAIN の全 SUB を CD/NM 行で dtb に作り直す（呼び出し元は常に lngSKEY > lngEKEY = 全て）</summary>
        Public Function fncMainDBTable(ByVal dtb As DataTable, ByVal intMain As Integer, ByVal lngSKEY As Long, ByVal lngEKEY As Long) As Boolean
            Dim strSql As String = "select SUB, NM from SNAME where KAISYA = :KAISYA and MAIN = :MAIN order by SUB"
            Try
                Dim objRd As OracleDataReader = clsCommDB.fncCmd(mcnnMate, strSql, "KAISYA", mintKAISYA, "MAIN", intMain).ExecuteReader
                dtb.Rows.Clear()
                Do While objRd.Read
                    dtb.Rows.Add(objRd("SUB"), objRd("NM"))
                Loop
                objRd.Close()
                Return True
            Catch ex As Exception
                clsCommDB.subErr(mobjcommDB, strSql, ex)
                Return False
            End Try
        End Function

        ''' <summary>サイズパターン表（CD = 7xx, NM, VALUE1_1～10, NM_1～10）</summary>
        Public Function fncGetPaternSize(ByRef dtb As DataTable) As Boolean
            Return fncGetPaternSize_New(dtb, 0)
        End Function

        ''' <summary>intType 1 ならサイズ名を "サイズ番号:(名称)" とする</summary>
        Public Function fncGetPaternSize_New(ByRef dtb As DataTable, ByVal intType As Integer) As Boolean
            Dim strSql As String = "select MAIN, SUB, NM, VALUE1 from SNAME" &
                                   " where KAISYA = :KAISYA and MAIN between :FMAIN and :TMAIN and SUB between 0 and :MAXSUB" &
                                   " order by MAIN, SUB"
            Dim i As Integer
            If dtb Is Nothing Then
                dtb = New DataTable
                dtb.Columns.Add("CD", GetType(Integer))
                dtb.PrimaryKey = New DataColumn() {dtb.Columns("CD")}
                dtb.Columns.Add("NM", GetType(String))
                For i = 1 To C_MAX_SIZE
                    dtb.Columns.Add("VALUE1_" & i.ToString, GetType(Integer))
                    dtb.Columns.Add("NM_" & i.ToString, GetType(String))
                Next
            End If
            Try
                Dim objRd As OracleDataReader = clsCommDB.fncCmd(mcnnMate, strSql, "KAISYA", mintKAISYA,
                                                "FMAIN", mintFromMain, "TMAIN", mintToMain, "MAXSUB", C_MAX_SIZE).ExecuteReader
                Dim drw As DataRow = Nothing
                dtb.Rows.Clear()
                Do While objRd.Read
                    If drw Is Nothing OrElse CInt(drw("CD")) <> CInt(objRd("MAIN")) Then
                        drw = dtb.NewRow
                        drw("CD") = objRd("MAIN")
                        drw("NM") = ""
                        For i = 1 To C_MAX_SIZE
                            drw("VALUE1_" & i.ToString) = 0
                            drw("NM_" & i.ToString) = ""
                        Next
                        dtb.Rows.Add(drw)
                    End If
                    i = CInt(objRd("SUB"))
                    If i = 0 Then
                        drw("NM") = objRd("NM")
                    Else
                        drw("VALUE1_" & i.ToString) = CInt(objRd("VALUE1"))
                        If intType = 1 Then
                            drw("NM_" & i.ToString) = CInt(objRd("VALUE1")).ToString & ":(" & objRd("NM") & ")"
                        Else
                            drw("NM_" & i.ToString) = objRd("NM")
                        End If
                    End If
                Loop
                objRd.Close()
                Return True
            Catch ex As Exception
                clsCommDB.subErr(mobjcommDB, strSql, ex)
                Return False
            End Try
        End Function
    End Class

End Namespace
