' Stand-in for the suite's shared library clsKAKUDOUP (markdown slips: KAKUDOUP table and queries).
' Written for this program from its callers; not the suite's own code.
Imports System.Text.RegularExpressions
Imports MySqlConnector

Namespace clsKAKUDOUP
    Public Class mclsKAKUDOUP
        Inherits clsCommDB.mclsMaster

        ''' <summary>Slip key.</summary>
        Public Structure Data_Key
            Public mintKAISYA As Integer
            Public mintSDATE As Integer
            Public mintTENPO As Integer
            Public mintDENP As Integer
            Public mintGRUP As Integer
            Public mintKUBN As Integer
        End Structure

        ''' <summary>One slip line.</summary>
        Public Structure Data_M
            Public mintGYO As Integer
            Public mstrMEMO As String
            Public mlngJAN As Long
            Public mintBUMON As Integer
            Public mintSIIRE As Integer
            Public mintMAKER As Integer
            Public mstrHINBAN As String
            Public mstrCOLOR As String
            Public mstrSSIZE As String
            Public mintCOLONO As Integer
            Public mintSIZENO As Integer
            Public mintKISETU As Integer
            Public mdecKOSU As Decimal
            Public mdecWARI As Decimal
            Public mdecDKIN_O As Decimal
            Public mdecDKINS_O As Decimal
            Public mdecDKIN_N As Decimal
            Public mdecDKINS_N As Decimal
            Public mdecUKIN_O As Decimal
            Public mdecUKINS_O As Decimal
            Public mdecUKIN_N As Decimal
            Public mdecUKINS_N As Decimal
            Public mdecDKIN_S As Decimal
            Public mdecUKIN_S As Decimal
            Public mintD_KOUSIN As Integer
            Public mintKDATE As Integer
            Public mdecSUKIN As Decimal
            Public mintRIYUCD As Integer
            Public mlngTANTOO As Long
            Public mintKAKUTEI As Integer
            Public mintLABELNO As Integer
            Public mdecTAGKOSU As Decimal
            Public mstrJanNM As String
            Public mintITAK As Integer
            Public mintTOKUBAI As Integer
            Public mstrHINKUBNNM As String
            Public mstrKisetuNM As String
            Public mstrBumonNM As String
        End Structure

        Public mudtKEY As Data_Key
        Public mudtM() As Data_M
        Public mintM_Max As Integer
        Public mintTNMTNO As Integer
        Public mstrPGMID As String = ""
        Public mtrnOracle As MySqlTransaction
        Public mblnOutmtrnOracle As Boolean

        ''' <summary>
        ''' Empties dtb and fills it with the rows of strSQL; False when the query fails. Oracle's
        ''' (+) outer-join conditions are turned into LEFT JOIN first (NVL is native to MariaDB).
        ''' </summary>
        Public Function FncSQL_DataTable_EXEC(ByVal dtb As DataTable, ByVal strSQL As String) As Boolean
            Return fncQuery(dtb, fncOuterJoin(strSQL))
        End Function

        ''' <summary>
        ''' "from A x, B y where c1 and y.K(+) = …" → "from A x left join B y on … where c1": every
        ''' condition with (+) on alias y moves into the join of y's table.
        ''' </summary>
        Public Shared Function fncOuterJoin(ByVal strSQL As String) As String
            If Not strSQL.Contains("(+)") Then Return strSQL
            Dim mtc As Match = Regex.Match(strSQL, "\bfrom\s+(?<t1>\w+\s+\w+)\s*,\s*(?<t2>\w+)\s+(?<a2>\w+)\s+where\s+(?<w>.*?)(?<o>\s+order\s+by\s.*)?$",
                                           RegexOptions.IgnoreCase Or RegexOptions.Singleline)
            If Not mtc.Success Then Return strSQL
            Dim lstOn As New List(Of String)
            Dim lstWhere As New List(Of String)
            For Each strCond As String In Regex.Split(mtc.Groups("w").Value, "(?<!\bbetween\s+\S+)\s+and\s+", RegexOptions.IgnoreCase)
                If strCond.Contains("(+)") Then
                    lstOn.Add(strCond.Replace("(+)", "").Trim())
                ElseIf strCond.Trim() <> "" Then
                    lstWhere.Add(strCond.Trim())
                End If
            Next
            Return strSQL.Substring(0, mtc.Index) & "from " & mtc.Groups("t1").Value &
                   " left join " & mtc.Groups("t2").Value & " " & mtc.Groups("a2").Value & " on " & String.Join(" and ", lstOn) &
                   If(lstWhere.Count > 0, " where " & String.Join(" and ", lstWhere), "") & mtc.Groups("o").Value
        End Function

        ''' <summary>
        ''' Inserts lines 1 … mintM_Max of mudtM under mudtKEY, inside mtrnOracle while
        ''' mblnOutmtrnOracle is set; False when the database refuses.
        ''' </summary>
        Public Function FncKAKUDOUP_Insert_DENP() As Boolean
            Const C_SQL As String = "insert into KAKUDOUP (KAISYA, S_DATE, TENPO, DENP, GRUP, KUBN, GYO, TNMTNO, PGMID, MEMO, JAN," &
                " BUMON, SIIRE, MAKER, HINBAN, COLOR, SSIZE, COLONO, SIZENO, KISETU, KOSU, WARI, DKIN_O, DKINS_O, DKIN_N, DKINS_N," &
                " UKIN_O, UKINS_O, UKIN_N, UKINS_N, DKIN_S, UKIN_S, D_KOUSIN, KDATE, SUKIN, RIYUCD, TANTOO, KAKUTEI, LABELNO, TAGKOSU," &
                " JAN_NM, ITAK, TOKUBAI, HINKUBNNM, KISETUNM, BUMONNM, DELDATE) values (@p0, @p1, @p2, @p3, @p4, @p5, @p6, @p7, @p8," &
                " @p9, @p10, @p11, @p12, @p13, @p14, @p15, @p16, @p17, @p18, @p19, @p20, @p21, @p22, @p23, @p24, @p25, @p26, @p27," &
                " @p28, @p29, @p30, @p31, @p32, @p33, @p34, @p35, @p36, @p37, @p38, @p39, @p40, @p41, @p42, @p43, @p44, @p45, 0)"
            Try
                For intI As Integer = 1 To mintM_Max
                    With mudtM(intI)
                        Dim prm() As Object = {mudtKEY.mintKAISYA, mudtKEY.mintSDATE, mudtKEY.mintTENPO, mudtKEY.mintDENP, mudtKEY.mintGRUP,
                            mudtKEY.mintKUBN, .mintGYO, mintTNMTNO, mstrPGMID, .mstrMEMO, .mlngJAN, .mintBUMON, .mintSIIRE, .mintMAKER,
                            .mstrHINBAN, .mstrCOLOR, .mstrSSIZE, .mintCOLONO, .mintSIZENO, .mintKISETU, .mdecKOSU, .mdecWARI, .mdecDKIN_O,
                            .mdecDKINS_O, .mdecDKIN_N, .mdecDKINS_N, .mdecUKIN_O, .mdecUKINS_O, .mdecUKIN_N, .mdecUKINS_N, .mdecDKIN_S,
                            .mdecUKIN_S, .mintD_KOUSIN, .mintKDATE, .mdecSUKIN, .mintRIYUCD, .mlngTANTOO, .mintKAKUTEI, .mintLABELNO,
                            .mdecTAGKOSU, .mstrJanNM, .mintITAK, .mintTOKUBAI, .mstrHINKUBNNM, .mstrKisetuNM, .mstrBumonNM}
                        Using cmd As New MySqlCommand(C_SQL, mcnnMate, If(mblnOutmtrnOracle AndAlso mtrnOracle?.Connection IsNot Nothing, mtrnOracle, Nothing))
                            For intP As Integer = 0 To prm.Length - 1
                                cmd.Parameters.AddWithValue("@p" & intP, prm(intP))
                            Next
                            cmd.ExecuteNonQuery()
                        End Using
                    End With
                Next
                Return True
            Catch ex As MySqlException
                Return False
            End Try
        End Function
    End Class
End Namespace
