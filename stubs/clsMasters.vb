' Stand-ins for the suite's master classes (clsTANTO, clsTENPO, clsSIIRE, clsBUMON, clsMAKER,
' clsTAXMF, clsSYSTM, clsSNAME, clsTAGTR, clsSYOHN). Written for this program from its callers;
' not the suite's own code. Each reads its table through mcnnMate with parameters.
Imports MySqlConnector

Namespace clsCommDB
    ''' <summary>What every master class shares: the connection and a parameterised query.</summary>
    Public MustInherit Class mclsMaster
        Public mcnnMate As MySqlConnection
        Public mobjcommDB As mclsCommDB
        Public mintKAISYA As Integer
        ''' <summary>The table whose CD and NM fnc一覧_get lists.</summary>
        Protected mstrTable As String

        ''' <summary>Fills dtb (emptied first) with strSQL's rows; @p0, @p1 … take prm.</summary>
        Protected Function fncQuery(ByVal dtb As DataTable, ByVal strSQL As String, ByVal ParamArray prm() As Object) As Boolean
            dtb.Clear()
            dtb.Columns.Clear()
            Try
                Using cmd As New MySqlCommand(strSQL, mcnnMate)
                    For intI As Integer = 0 To prm.Length - 1
                        cmd.Parameters.AddWithValue("@p" & intI, prm(intI))
                    Next
                    Using da As New MySqlDataAdapter(cmd)
                        da.Fill(dtb)
                    End Using
                End Using
                Return True
            Catch ex As MySqlException
                Return False
            End Try
        End Function

        ''' <summary>The first row of strSQL, or Nothing.</summary>
        Protected Function fncRow(ByVal strSQL As String, ByVal ParamArray prm() As Object) As DataRow
            Dim dtb As New DataTable
            If fncQuery(dtb, strSQL, prm) AndAlso dtb.Rows.Count > 0 Then Return dtb.Rows(0)
            Return Nothing
        End Function

        ''' <summary>Code (CD) and name (NM) of every row of the company, in code order.</summary>
        Public Function fnc一覧_get(ByVal dtb As DataTable) As Boolean
            Return fncQuery(dtb, "select CD, NM from " & mstrTable & " where KAISYA = @p0 order by CD", mintKAISYA)
        End Function
    End Class
End Namespace

Namespace clsTANTO
    Public Class mclsTANTO
        Inherits clsCommDB.mclsMaster
        Public mlngCD As Long
        Public mstrTANTO_Name As String = ""
        Public mintPassWord As Integer
        Public mintLevel As Integer
        Public Sub New()
            mstrTable = "TANTO"
        End Sub
        ''' <summary>Reads staff mlngCD of mintKAISYA; False when absent.</summary>
        Public Function fncTANTO_Check() As Boolean
            Dim drw As DataRow = fncRow("select NM, PASSWORD, LEVEL from TANTO where KAISYA = @p0 and CD = @p1", mintKAISYA, mlngCD)
            If drw Is Nothing Then Return False
            mstrTANTO_Name = drw("NM").ToString()
            mintPassWord = CInt(drw("PASSWORD"))
            mintLevel = CInt(drw("LEVEL"))
            Return True
        End Function
    End Class
End Namespace

Namespace clsTENPO
    Public Class mclsTENPO
        Inherits clsCommDB.mclsMaster
        Public Sub New()
            mstrTable = "TENPO"
        End Sub
    End Class
End Namespace

Namespace clsSIIRE
    Public Class mclsSIIRE
        Inherits clsCommDB.mclsMaster
        Public Sub New()
            mstrTable = "SIIRE"
        End Sub
    End Class
End Namespace

Namespace clsBUMON
    Public Class mclsBUMON
        Inherits clsCommDB.mclsMaster
        Public Sub New()
            mstrTable = "BUMON"
        End Sub
    End Class
End Namespace

Namespace clsMAKER
    Public Class mclsMAKER
        Inherits clsCommDB.mclsMaster
        Public Sub New()
            mstrTable = "MAKER"
        End Sub
    End Class
End Namespace

Namespace clsTAXMF
    Public Class mclsTAXMF
        Inherits clsCommDB.mclsMaster
        ''' <summary>The tax rate (percent) in force on intDate for the department's tax class; 0 when none.</summary>
        Public Function fnc税率_get(ByVal intBUMON As Integer, ByVal intDate As Integer) As Decimal
            Dim drw As DataRow = fncRow("select T.RITU from BUMON B join TAXMF T on T.KAISYA = B.KAISYA and T.TAXKBN = B.TAXKBN" &
                                        " where B.KAISYA = @p0 and B.CD = @p1 and T.S_DATE <= @p2 order by T.S_DATE desc limit 1",
                                        mintKAISYA, intBUMON, intDate)
            If drw Is Nothing Then Return 0D
            Return CDec(drw("RITU"))
        End Function
    End Class
End Namespace

Namespace clsSYSTM
    Public Class mclsSYSTM
        Inherits clsCommDB.mclsMaster
        Public Structure SYSTM
            Public mintKAISYA As Integer
            Public mintHASU As Integer
            Public mintSIRLOCK As Integer
            Public mintSIDENGYO As Integer
            Public mintIDDENGYO As Integer
        End Structure
        Public mudtSYSTM(0) As SYSTM

        Public Sub subシステム_Clear_All()
            ReDim mudtSYSTM(0)
        End Sub

        ''' <summary>Reads the system row of mudtSYSTM(0).mintKAISYA; False when absent.</summary>
        Public Function fncシステム_get() As Boolean
            Dim drw As DataRow = fncRow("select HASU, SIRLOCK, SIDENGYO, IDDENGYO from SYSTM where KAISYA = @p0", mudtSYSTM(0).mintKAISYA)
            If drw Is Nothing Then Return False
            With mudtSYSTM(0)
                .mintHASU = CInt(drw("HASU"))
                .mintSIRLOCK = CInt(drw("SIRLOCK"))
                .mintSIDENGYO = CInt(drw("SIDENGYO"))
                .mintIDDENGYO = CInt(drw("IDDENGYO"))
            End With
            Return True
        End Function
    End Class
End Namespace

Namespace clsSNAME
    Public Class mclsSNAME
        Inherits clsCommDB.mclsMaster
        Public Structure SNAME
            Public mintKAISYA As Integer
            Public mintMAIN As Integer
            Public mlngSUB As Long
            Public mdecVALUE1 As Decimal
            Public mdecVALUE2 As Decimal
        End Structure
        Public mudtSNAME(0) As SNAME

        ''' <summary>Reads the name row keyed by mudtSNAME(0); False when absent.</summary>
        Public Function fncその他名_get() As Boolean
            With mudtSNAME(0)
                Dim drw As DataRow = fncRow("select VALUE1, VALUE2 from SNAME where KAISYA = @p0 and MAIN = @p1 and SUB = @p2",
                                            .mintKAISYA, .mintMAIN, .mlngSUB)
                If drw Is Nothing Then Return False
                .mdecVALUE1 = CDec(drw("VALUE1"))
                .mdecVALUE2 = CDec(drw("VALUE2"))
            End With
            Return True
        End Function

        ''' <summary>Code (CD) and name (NM) of every name row of one main key, in code order.</summary>
        Public Function fncその他名_List(ByVal dtb As DataTable, ByVal intMAIN As Integer) As Boolean
            Return fncQuery(dtb, "select SUB as CD, NM from SNAME where KAISYA = @p0 and MAIN = @p1 order by SUB", mintKAISYA, intMAIN)
        End Function
    End Class
End Namespace

Namespace clsTAGTR
    Public Class mclsTAGTR
        Inherits clsCommDB.mclsMaster
        Public mintS_DATE As Integer
        Public mintTENPO As Integer
        Public mintDENPNO As Integer
        Public mintKUBN As Integer
        Public mintSIIRE As Integer
        Public mintDENP As Integer
        Public mintSEQ As Integer
        Public mintGYO As Integer
        Public mintMGYO As Integer
        Public mdecKOSU As Decimal
        Public mintHDATE As Integer
        Public mintLABELNO As Integer

        ''' <summary>Reads the tag line of the key; False when absent.</summary>
        Public Function FncTAG_KOSU_Check() As Boolean
            Dim drw As DataRow = fncRow("select KOSU, HDATE, LABELNO from TAGTR where KAISYA = @p0 and S_DATE = @p1 and TENPO = @p2" &
                                        " and DENPNO = @p3 and KUBN = @p4 and SIIRE = @p5 and DENP = @p6 and SEQ = @p7 and GYO = @p8 and MGYO = @p9",
                                        mintKAISYA, mintS_DATE, mintTENPO, mintDENPNO, mintKUBN, mintSIIRE, mintDENP, mintSEQ, mintGYO, mintMGYO)
            If drw Is Nothing Then Return False
            mdecKOSU = CDec(drw("KOSU"))
            mintHDATE = CInt(drw("HDATE"))
            mintLABELNO = CInt(drw("LABELNO"))
            Return True
        End Function
    End Class
End Namespace

Namespace clsSYOHN
    Public Class mclsSYOHN
        Inherits clsCommDB.mclsMaster
        Public mintSyohnTenpoLock As Integer
        ''' <summary>One product, as the program fills it from a SYOHN row.</summary>
        Public Structure Data
            Public mintKAISYA As Integer
            Public mintTENPO As Integer
            Public mlngCD As Long
            Public mlngSCD As Long
            Public mstrNM As String
            Public mstrKANA As String
            Public mstrKIKAKU As String
            Public mintBUMON As Integer
            Public mintMAKER As Integer
            Public mintCLASS As Integer
            Public mintREPOT As Integer
            Public mstrHINBAN As String
            Public mstrCOLOR As String
            Public mstrSSIZE As String
            Public mintURITAX As Integer
            Public mintSIRTAX As Integer
            Public mintITAK As Integer
            Public mintSETKUB As Integer
            Public mintNKUBN1 As Integer
            Public mintNKUBN2 As Integer
            Public mintPBAISU As Integer
            Public mintMIX As Integer
            Public mintTANABAN As Integer
            Public mlngTANTO As Long
            Public mintSYUKYU As Integer
            Public mdecDOSUU As Decimal
            Public mdecYOURYOU As Decimal
            Public mdecIRISUU As Decimal
            Public mintTANI As Integer
            Public mdecTEIKA As Decimal
            Public mdecIDKIN As Decimal
            Public mintSIIRE As Integer
            Public mdecUKINS As Decimal
            Public mdecUKIN As Decimal
            Public mdecDKINS As Decimal
            Public mdecDKIN As Decimal
            Public mintCOLONO As Integer
            Public mintSIZENO As Integer
            Public mintKISETU As Integer
            Public mintGENKA As Integer
            Public mintPRES As Integer
            Public mdecZKOSU As Decimal
        End Structure
    End Class
End Namespace
