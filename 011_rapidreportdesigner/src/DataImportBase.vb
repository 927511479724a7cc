' Runs a data import wizard and turns CSV files or clipboard text into one table for a subclass to
' store. Run shows one dialog per Step until Step becomes CANCEL. DBSettingClass holds a database
' connection and query and can read the query's result schema. Both file and clipboard imports
' build a Hashtable whose "cols" is the header list, made unique and non-empty, and whose "data"
' holds the rows fitted to that many cells. They then hand it to Store.
Imports System.IO
Public MustInherit Class DataImportBase
    Public Enum EStep
        [START]
        [DB_QUERY]
        [DB_FETCH]
        [CANCEL]
    End Enum
    Public Enum EProviderType
        OLE
        ODBC
    End Enum
    Public Class DBSettingClass
        Public ProviderType As EProviderType
        Public ConString As String
        Public Query As String
        Public SchemaTable As System.Data.DataTable = Nothing
        ''' <summary>
        ''' The OLE or ODBC provider choice decides which connection type UpdateSchemaTable uses.
        ''' </summary>
        Public Sub New(ByVal providerType As EProviderType, ByVal conString As String, ByVal query As String)
            Me.ProviderType = providerType
            Me.ConString = conString
            Me.Query = query
            Me.SchemaTable = Me.SchemaTable
        End Sub
        ''' <summary>
        ''' Opens a connection, runs Query and keeps only the reader's schema table, so SchemaTable
        ''' describes the result columns without reading any rows. Connection or query errors pass
        ''' to the caller.
        ''' </summary>
        Public Sub UpdateSchemaTable()
            Select Case Me.ProviderType
                Case EProviderType.OLE
                    _UpdateSchemaTable_Ole()
                Case EProviderType.ODBC
                    _UpdateSchemaTable_Odbc()
            End Select
        End Sub
        Private Sub _UpdateSchemaTable_Ole()
            System.Data.OleDb.OleDbConnection.ReleaseObjectPool()
            Using con As New System.Data.OleDb.OleDbConnection
                con.ConnectionString = Me.ConString
                con.Open()
                Dim cmd As New System.Data.OleDb.OleDbCommand
                cmd.Connection = con
                cmd.CommandText = Me.Query
                Using r As System.Data.IDataReader = cmd.ExecuteReader()
                    Me.SchemaTable = r.GetSchemaTable()
                End Using
            End Using
        End Sub
        Private Sub _UpdateSchemaTable_Odbc()
            System.Data.Odbc.OdbcConnection.ReleaseObjectPool()
            Using con As New System.Data.Odbc.OdbcConnection
                con.ConnectionString = Me.ConString
                con.Open()
                Dim cmd As New System.Data.Odbc.OdbcCommand
                cmd.Connection = con
                cmd.CommandText = Me.Query
                Using r As System.Data.IDataReader = cmd.ExecuteReader()
                    Me.SchemaTable = r.GetSchemaTable()
                End Using
            End Using
        End Sub
    End Class
    Public Controller As Controller
    Public [Step] As EStep = EStep.START
    Public DbSetting As DBSettingClass = Nothing
    Sub New(ByVal controller As Controller)
        Me.Controller = controller
    End Sub
    ''' <summary>
    ''' The loop leaves only at CANCEL, so each dialog must move Step on. If a dialog leaves Step
    ''' unchanged, the same dialog opens again. LeaveEdit runs before every dialog.
    ''' </summary>
    Public Sub Run()
        Do
            Me.Controller.LeaveEdit()
            Select Case Me.Step
                Case EStep.CANCEL
                    Exit Do
                Case EStep.START
                    Dim fm As New FmDataImportStart(Me) : fm.ShowDialog() : fm.Dispose()
                Case EStep.DB_QUERY
                    Dim fm As New FmDataImportDB(Me) : fm.ShowDialog() : fm.Dispose()
                Case EStep.DB_FETCH
                    Dim fm As New FmDataImportDBFetch(Me) : fm.ShowDialog() : fm.Dispose()
            End Select
        Loop
    End Sub
    Public MustOverride Function GetTitle() As String
    Public MustOverride Sub [Store](ByVal data As Hashtable)

    ''' <summary>
    ''' Returns False when the dialog is cancelled. The file is read as Shift-JIS. The first record
    ''' becomes the columns and every later record a data row. An empty file yields no records, so
    ''' Store gets a Hashtable with no keys.
    ''' </summary>
    Public Function ImportFromFile() As Boolean
        Using Me.Controller.DialogBlock()
            Dim fd As New OpenFileDialog
            fd.AddExtension = True
            fd.Filter = "データ(*.csv)|*.csv"
            fd.InitialDirectory = Me.Controller.Env.DataImportDirectory
            If fd.ShowDialog() = DialogResult.OK Then
                Dim data As New Hashtable()
                Using sr As New StreamReader(fd.FileName, System.Text.Encoding.GetEncoding("shift-jis"))
                    Do
                        Dim row As ArrayList = Me._ParseCsv(sr)
                        If row Is Nothing Then Exit Do
                        If Not data.ContainsKey("cols") Then
                            data("cols") = Me._NormalizeCols(row)
                            data("data") = New ArrayList
                        Else
                            CType(data("data"), ArrayList).Add(Me._NormalizeDataRow(row, CType(data("cols"), ArrayList)))
                        End If
                    Loop
                End Using
                Me.Store(data)
                Return True
            End If
            fd = Nothing
        End Using
        Return False
    End Function
    ''' <summary>
    ''' Row 0 of the parsed text is the header, and GetRange(1, Count - 1) takes every remaining
    ''' line as data.
    ''' </summary>
    Public Function ImportFromClipboard() As Boolean
        If Not Clipboard.ContainsText() Then
            MessageBox.Show("クリップボードに取込可能なデータが含まれていません。", "エラー")
            Return False
        End If
        Dim data As Hashtable
        Dim tsv As String = Clipboard.GetText()
        Dim ll As System.Collections.Generic.List(Of ArrayList) = Me._ParseTSV(tsv)
        data = New Hashtable()
        data("cols") = Me._NormalizeCols(ll(0))
        data("data") = New ArrayList
        For Each row As ArrayList In ll.GetRange(1, ll.Count - 1)
            CType(data("data"), ArrayList).Add(Me._NormalizeDataRow(row, CType(data("cols"), ArrayList)))
        Next
        Me.Store(data)
        Return True
    End Function
    ''' <summary>
    ''' Trims each header and uses "_" for a blank one. A clash is renamed from the untrimmed name
    ''' with a rising suffix, so ["a","a","a"] gives a, a_2, a_3, and two blank headers give "_" and
    ''' "_2".
    ''' </summary>
    Private Function _NormalizeCols(ByVal cols As ArrayList) As ArrayList
        Dim result As New ArrayList
        For Each col0 As String In cols
            Dim col As String = col0.Trim()
            If col.Length = 0 Then
                col = "_"
            End If
            Dim idx As Integer = 2
            Do While result.Contains(col)
                col = col0 & "_" & idx
                idx += 1
            Loop
            result.Add(col)
        Next
        Return result
    End Function
    ''' <summary>
    ''' Fits a row to the header width: an equal row is returned as is, a longer one is cut, and a
    ''' shorter one is copied and padded with "". With 3 columns, ["x"] becomes ["x","",""].
    ''' </summary>
    Private Function _NormalizeDataRow(ByVal row As ArrayList, ByVal cols As ArrayList) As ArrayList
        If row.Count = cols.Count Then
            Return row
        ElseIf row.Count > cols.Count Then
            Return row.GetRange(0, cols.Count)
        End If
        Dim result As New ArrayList(row)
        Do While result.Count < cols.Count
            result.Add("")
        Loop
        Return result
    End Function
    ''' <summary>
    ''' Reads one CSV record character by character and returns Nothing at end of input. The first
    ''' quote opens a quoted field, a second marks a possible close, and a third right after it adds
    ''' a literal quote. Any other character after a close ends quoting. So "a""b",c followed by
    ''' CRLF yields [a"b, c].
    ''' </summary>
    Private Function _ParseCsv(ByVal r As StreamReader) As ArrayList
        Dim b As Integer = r.Read()
        If b = -1 Then Return Nothing
        Dim result As New ArrayList
        Dim buff As New System.Text.StringBuilder
        Dim beginQuota As Boolean = False
        Dim inQuota As Boolean = False
        Dim foundCr As Boolean = False
        Do While b <> -1
            If b = &H22 Then
                If Not beginQuota Then
                    beginQuota = True
                ElseIf Not inQuota Then
                    inQuota = True
                Else
                    buff.Append("""")
                    inQuota = False
                End If
            ElseIf b = &HD Then
                ' CRs are dropped. Only a CR followed by LF outside quotes ends the record, so a
                ' lone LF outside quotes is skipped and the record goes on.
                foundCr = True
            Else
                If inQuota Then
                    beginQuota = False
                    inQuota = False
                End If
                If Not beginQuota And foundCr And b = &HA Then
                    Exit Do
                End If
                foundCr = False
                If Not beginQuota And b = &H2C Then
                    result.Add(buff.ToString())
                    buff = New System.Text.StringBuilder
                ElseIf b = &HA Then
                    ' A line break inside a quoted field is kept as a CRLF in the value.
                    If beginQuota Then
                        buff.Append(vbNewLine)
                    End If
                Else
                    buff.Append(Convert.ToChar(b))
                End If
            End If
            b = r.Read()
        Loop
        result.Add(buff.ToString())
        Return result
    End Function
    ''' <summary>
    ''' Splits clipboard text in the tab-separated form spreadsheets copy, after dropping one
    ''' trailing CRLF. A leading LF left on a line is removed before the line is split into cells at
    ''' tabs.
    ''' </summary>
    Private Function _ParseTSV(ByVal s As String) As System.Collections.Generic.List(Of ArrayList)
        Dim result As New System.Collections.Generic.List(Of ArrayList)
        Dim s2 As String = s
        If s.EndsWith(vbNewLine) Then
            s2 = s.Substring(0, s.Length - 2)
        End If
        Dim l As String() = s2.Split(vbCrLf)
        For Each s3 As String In l
            Dim rl As String = s3
            If rl.StartsWith(vbLf) Then
                rl = rl.Substring(1)
            End If
            Dim j As New ArrayList
            For Each s4 As String In rl.Split(vbTab)
                Dim s5 As String = s4
                ' Only cells holding a line feed are treated as quoted: LFs become CRLFs, one pair
                ' of outer quotes is removed and doubled quotes are collapsed. So a quoted x LF y
                ' becomes x CRLF y.
                If s5.Contains(vbLf) Then
                    s5 = s5.Replace(vbLf, vbCrLf)
                    If s5.StartsWith("""") And s5.Length >= 2 Then
                        s5 = s5.Substring(1, s5.Length - 2)
                    End If
                    s5 = s5.Replace("""""", """")
                End If
                j.Add(s5)
            Next
            result.Add(j)
        Next
        Return result
    End Function
End Class
