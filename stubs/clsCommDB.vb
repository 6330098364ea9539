' Stand-in for the suite's shared library clsCommDB (common start/end, settings file, database
' connection). Written for this program from its callers; not the suite's own code.
Imports System.IO
Imports System.Xml.Serialization
Imports MySqlConnector

Namespace clsCommDB

    ''' <summary>The suite's common settings, one string per Xml… value.</summary>
    Public Class XmlIniData
        Public Xml会社 As String = "1"
        Public Xml店舗 As String = "0"
        Public Xml名称 As String = ""
        Public Xml端末 As String = "0"
        Public Xml端末名称 As String = ""
        Public Xml担当者 As String = "0"
        Public Xml複数起動 As String = "1"
        Public Xmlオラクル As String = ""
        Public XmlCSV_READ_PATH As String = ""
        Public XmlCSV_READ_PATHLast As String = ""
        Public XmlCSV_READ_Last As String = "0"
        Public XmlCSV_WRITE_PATH As String = ""
        Public XmlCSV_WRITE_PATHLast As String = ""
        Public XmlCSV_WRITE_Last As String = "0"
        Public XmlEXCEL_PATH As String = ""
        Public XmlPDF_PATH As String = ""
        Public XmlLOG_PATH As String = ""
        Public XmlLOG As String = ""
        Public Xml端末Level As String = "0"
        Public Xml担当Level As String = "0"
        Public XmlメンテMode As String = "0"
        Public Xml実行チェック As String = "False"
        Public XmlSuperPassWord As String = "0"
        Public XmlPrintNo As String = "0"
        Public Xml検索 As String = "0"
        Public Xml処理店舗 As String = "0"
        Public Xml週開始曜日 As String = "0"
        Public Xmlプリンター As String = ""
        Public Xml合計検証 As String = "0"
        Public Xml複数実行 As String = "0"
        Public Xml履歴実行 As String = "0"
        Public XmlMATE As String = "0"
        Public Xml発仕分配 As String = "0"
        Public Xml伝票変更Pass As String = "0"
        Public Xml伝票削除Pass As String = "0"
        Public Xml下代表示 As String = "0"
    End Class

    Public Class mclsCommDB
        ''' <summary>The settings file, under mstrPATH.</summary>
        Public Const C_FILE_INI As String = "INI\共通設定.xml"

        Public mstrPATH As String = ""
        Public mstrPGMID As String = ""
        Public Xml初期設定 As New XmlIniData
        Public mcnnMate As New MySqlConnection
        Public gintSYS_TYPE As Integer = 0
        Public mintSYSDATE As Integer
        Public mintSYSDATE_Time As Integer
        Public mintSirtzSEQ_999 As Integer

        Private Function fncIniFile() As String
            Return Path.Combine(mstrPATH, C_FILE_INI.Replace("\", Path.DirectorySeparatorChar))
        End Function

        ''' <summary>Reads the common settings file; False when it is missing or unreadable.</summary>
        Public Function pfc共通開始(ByVal objForm As Object) As Boolean
            Try
                Using sr As New StreamReader(fncIniFile())
                    Xml初期設定 = CType(New XmlSerializer(GetType(XmlIniData)).Deserialize(sr), XmlIniData)
                End Using
                Return True
            Catch ex As Exception
                Return False
            End Try
        End Function

        ''' <summary>Writes the common settings back to the file.</summary>
        Public Sub psb共通終了()
            Using sw As New StreamWriter(fncIniFile())
                Call New XmlSerializer(GetType(XmlIniData)).Serialize(sw, Xml初期設定)
            End Using
        End Sub

        Public Function pfcDBOpen() As Boolean
            Try
                mcnnMate.ConnectionString = Xml初期設定.Xmlオラクル
                mcnnMate.Open()
                Return True
            Catch ex As Exception
                Return False
            End Try
        End Function

        Private Function fncScalar(ByVal strSQL As String) As Object
            Using cmd As New MySqlCommand(strSQL, mcnnMate)
                Return cmd.ExecuteScalar()
            End Using
        End Function

        ''' <summary>The server's date (yyyyMMdd) and time (HHmmss).</summary>
        Public Sub pfcGetSysdate()
            Dim dtm As DateTime = CDate(fncScalar("select now()"))
            mintSYSDATE = CInt(dtm.ToString("yyyyMMdd"))
            mintSYSDATE_Time = CInt(dtm.ToString("HHmmss"))
        End Sub

        ''' <summary>The next slip number from the database's slip sequence.</summary>
        Public Sub pfcGetSirtzSEQ_999()
            mintSirtzSEQ_999 = CInt(fncScalar("select nextval(SIRTZ_SEQ_999)"))
        End Sub
    End Class
End Namespace
