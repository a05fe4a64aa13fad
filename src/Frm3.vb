' Finishes a setup step once the form is displayed. It moves print-form files, and optionally a
' template and a demo database, from the install folder into the application folders. If the
' parent asks for it, it then updates the most recently opened DAO database with extra parameters,
' reports, column settings and one saved query per parameter. The Shown handler drives the
' sequence: CopyModule first, then DBupdate only if copying succeeded, then a message chosen from
' the FrmParent flags. FrmParent must be assigned before the form is shown, and DBname, filled by
' DBupdate, is read back by the handler for the message.
Imports DAO
Imports Microsoft.Win32

Public Class Frm3

    ''' <summary>
    ''' Supplies the install and application folders and the NeedTemplate, NeedDemo and NeedDBupdate
    ''' flags that choose which steps run; the form dereferences it without a null check.
    ''' </summary>
    Public FrmParent As FrmMain
    ''' <summary>
    ''' Set only inside DBupdate from the registry, so it is Nothing until DBupdate reaches that
    ''' read.
    ''' </summary>
    Private DBname As String

    ''' <summary>
    ''' Always returns True and does nothing else.
    ''' </summary>
    Public Function SaveClose() As Boolean
        Return True
    End Function

    ''' <summary>
    ''' Runs the copy and then the database update on the UI thread, so the form does not respond
    ''' until both finish; the result text goes into Label1 and the close button is revealed last.
    ''' </summary>
    Private Sub Frm3_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        Dim Txt As String

        LabelInfo.Text = "Копирование файлов..."
        ' Forces the label to paint before the blocking Sleep and copy work, which would otherwise
        ' delay the repaint until the handler returns.
        LabelInfo.Refresh()
        Threading.Thread.Sleep(1000)
        If Not CopyModule() Then
            LabelInfo.Text = ""
            Txt = "Файлы не были скопированы/обновлены. Попробуйте закрыть программу ""Предприниматель"" и повторить попытку."
            ' Skips the database update and the "settings added" label, so a failed copy shows
            ' only the retry hint.
            GoTo ShowResult
        End If
        ' A False result means either no update was requested, no registry key was found, or the
        ' update failed after showing its own error box; all three fall through to the flag-based
        ' hints.
        If DBupdate() Then
            Txt = "В текущую базу данных (" & IO.Path.GetFileName(DBname) & ") были внесены изменения." & Environment.NewLine
            Txt &= "Откройте Документы/Товар/Расход для заполнения и печати, посмотрите отчеты в Реальный_учет/Анализ."
        Else
            With FrmParent
                ' The three conditions are mutually exclusive; when neither flag is set, Txt stays
                ' Nothing and Label1 is left without a message.
                If .NeedTemplate And Not .NeedDemo Then
                    Txt = "Создайте новую базу данных (Файл/Создать_базу_данных), она будет включать дополнительные атрибуты."
                End If
                If Not .NeedTemplate And .NeedDemo Then
                    Txt = "Можно открыть демонстрационный пример ""СТАНЦИЯ_ТЕХ_ОБСЛУЖИВАНИЯ"" (Файл/Примеры)."
                End If
                If .NeedTemplate And .NeedDemo Then
                    Txt = "Создайте новую базу данных (Файл/Создать)" & Environment.NewLine & "или откройте демонстрационную (Файл/Примеры)."
                End If
            End With
        End If
        ' Reached on both database branches, whether or not the database was changed.
        LabelInfo.Text = "Настройки добавлены"
        ' Making the button a tab stop and focusing it lets Enter close the program.
        Button2.TabStop = True : Button2.Focus()
ShowResult:
        Button2.Visible = True
        Label1.Text = Txt

    End Sub

    ''' <summary>
    ''' Ends the whole application, not just this form.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Application.Exit()
    End Sub

    ''' <summary>
    ''' Moves each file by copying with overwrite and then deleting the source. A source that is
    ''' already gone is skipped, so running it again after a successful move still returns True.
    ''' Destination folders are not created here; a missing folder throws, and the catch reports it
    ''' and returns False. An error stops the remaining files, and any moves already made are kept.
    ''' </summary>
    Private Function CopyModule() As Boolean
        Dim FileSour, FileDestination As String

        Dim FolderInstall As String = FrmParent.FolderInstall
        Dim FolderPredpr As String = FrmParent.FolderPredpr
        Dim FolderFile As String = FolderPredpr & "\Files"
        Dim FolderDB As String = FolderPredpr & "\DataBase\Example"
        Dim FolderPrintForm As String = FolderPredpr & "\PrintForm"

        Try
            ' Two print-form files, later registered by DBupdate under the UA and RU languages.
            For i = 1 To 2
                Select Case i
                    Case 1
                        FileSour = FolderInstall & "\Заказ_наряд.bk"
                        FileDestination = FolderPrintForm & "\Заказ_наряд.bk"
                    Case 2
                        FileSour = FolderInstall & "\Заказ_нарядRu.bk"
                        FileDestination = FolderPrintForm & "\Заказ_нарядRu.bk"
                End Select
                If IO.File.Exists(FileSour) Then
                    ' Copy with overwrite followed by Delete acts as a move that replaces an
                    ' existing destination; if Delete throws, the copy stays in place and the
                    ' function returns False.
                    IO.File.Copy(FileSour, FileDestination, True)
                    IO.File.Delete(FileSour)
                End If
            Next
            ' The template is moved only when the parent reports it is needed.
            If FrmParent.NeedTemplate Then
                FileSour = FolderInstall & "\Template.dbt"
                FileDestination = FolderFile & "\Template.dbt"
                If IO.File.Exists(FileSour) Then
                    IO.File.Copy(FileSour, FileDestination, True)
                    IO.File.Delete(FileSour)
                End If
            End If
            ' The demo database goes into DataBase\Example, the folder the "Файл/Примеры" hint in
            ' Shown points to.
            If FrmParent.NeedDemo Then
                FileSour = FolderInstall & "\_СТАНЦИЯ_ТЕХ_ОБСЛУЖИВАНИЯ.ydb"
                FileDestination = FolderDB & "\_СТАНЦИЯ_ТЕХ_ОБСЛУЖИВАНИЯ.ydb"
                If IO.File.Exists(FileSour) Then
                    IO.File.Copy(FileSour, FileDestination, True)
                    IO.File.Delete(FileSour)
                End If
            End If
            Return True
        Catch ex As Exception
            MsgBox(ex.Message, , "Ошибка Copy_Module")
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Returns False without a message when no update is requested or the registry key is absent.
    ''' Otherwise it works through a chain of find-or-add steps, each feeding IDs to the next. The
    ''' blank form ID goes into BlankFormRows and template 101. The "марка" and "гос_номер"
    ''' parameter IDs go into report rows and column settings. The "Мастер" row parameter ID goes
    ''' into a second report. Finally it builds saved queries for every parameter.
    ''' </summary>
    Private Function DBupdate() As Boolean
        If Not FrmParent.NeedDBupdate Then Return False
        Dim ParentID, MasterId, BrandParamId As Integer
        Dim s As String
        Dim DB As Database
        Try
            ' Opened read-only; only the name of the last opened database is read here.
            Dim R As RegistryKey = Registry.CurrentUser.OpenSubKey("SOFTWARE\Zenrefen\Predprinim4\Dblast", False)
            If R Is Nothing Then Return False
            DBname = CStr(R.GetValue("Last1"))
            R.Close()
            Dim DBEng As DBEngine
            DBEng = New DBEngine()
            DB = DBEng.OpenDatabase(DBname, , , )
            Dim rSet As Recordset
            rSet = DB.OpenRecordset("BlankForms", RecordsetTypeEnum.dbOpenDynaset)
            ' Most find-or-add steps use this pattern: FindFirst, and AddNew only on NoMatch, so
            ' rerunning them does not duplicate rows.
            rSet.FindFirst("Blank='Работы/материалы'")
            If rSet.NoMatch Then
                rSet.AddNew()
                rSet.Fields("Blank").Value = "Работы/материалы"
                rSet.Update()
                ' In DAO the current record after AddNew and Update is the one current before
                ' AddNew, so MoveLast is used to land on a row to read the ID from; when FindFirst
                ' matched, the found row is already current.
                rSet.MoveLast()
            End If
            ParentID = CInt(rSet.Fields("ID").Value)
            rSet.Close()
            rSet = DB.OpenRecordset("BlankFormRows", RecordsetTypeEnum.dbOpenDynaset)
            ' Upserts the UA print-form row: added if missing, otherwise edited, and FileProgramm
            ' is set in both cases.
            rSet.FindFirst("BlankID=" & ParentID & " and TypeID=2 and Langv='UA'")
            If rSet.NoMatch Then
                rSet.AddNew()
                rSet.Fields("BlankID").Value = ParentID
                rSet.Fields("TypeID").Value = 2
                rSet.Fields("Langv").Value = "UA"
            Else
                rSet.Edit()
            End If
            rSet.Fields("FileProgramm").Value = "Заказ_наряд.bk"
            rSet.Update()
            ' Reuses the same dynaset for the RU row after the UA update.
            rSet.FindFirst("BlankID=" & ParentID & " and TypeID=2 and Langv='RU'")
            If rSet.NoMatch Then
                rSet.AddNew()
                rSet.Fields("BlankID").Value = ParentID
                rSet.Fields("TypeID").Value = 2
                rSet.Fields("Langv").Value = "RU"
            Else
                rSet.Edit()
            End If
            rSet.Fields("FileProgramm").Value = "Заказ_нарядRU.bk"
            rSet.Update()
            rSet.Close()
            rSet = DB.OpenRecordset("BuhTempls", RecordsetTypeEnum.dbOpenDynaset)
            ' Points template 101 at the blank form found or added above.
            rSet.FindFirst("ID=101")
            rSet.Edit()
            rSet.Fields("BlankID").Value = ParentID
            rSet.Update()
            rSet.Close()
            rSet = DB.OpenRecordset("DocumentParamNames", RecordsetTypeEnum.dbOpenDynaset)
            ' The ID of "гос_номер" (i = 1) is kept only when it is added now; if it already
            ' existed, MasterId stays 0. The ID of "марка" (i = 6) is kept either way.
            For i = 1 To 6
                Select Case i
                    Case 1 : s = "гос_номер"
                    Case 2 : s = "ном_кузова"
                    Case 3 : s = "пробег"
                    Case 4 : s = "проблемы"
                    Case 5 : s = "повреждения"
                    Case 6 : s = "марка"
                End Select
                ' The fixed names are put into the criteria between single quotes; none of them
                ' contains a quote.
                rSet.FindFirst("ParamName='" & s & "'")
                If rSet.NoMatch Then
                    rSet.AddNew()
                    rSet.Fields("ParamName").Value = s
                    ' Every newly added document parameter gets TypeID 3.
                    rSet.Fields("TypeID").Value = 3
                    rSet.Update()
                    If i = 1 Then
                        rSet.MoveLast()
                        MasterId = CInt(rSet.Fields("ID").Value)
                    End If
                    If i = 6 Then
                        rSet.MoveLast()
                        BrandParamId = CInt(rSet.Fields("ID").Value)
                    End If
                ElseIf i = 6 Then
                    BrandParamId = CInt(rSet.Fields("ID").Value)
                End If
            Next
            rSet.Close()
            ' Same find-or-add pattern for the brand report; ParentID is reused to hold the report
            ' ID.
            rSet = DB.OpenRecordset("ReportA", RecordsetTypeEnum.dbOpenDynaset)
            rSet.FindFirst("TextName='Марка-Сумма-Прибыль-Рентабельность'")
            If rSet.NoMatch Then
                rSet.AddNew()
                rSet.Fields("TextName").Value = "Марка-Сумма-Прибыль-Рентабельность"
                rSet.Fields("AccID").Value = 10 'Расходы
                rSet.Fields("Order").Value = 0
                rSet.Fields("GraphTypeID").Value = 14 'таблица_с_итогом
                rSet.Fields("GraphStep").Value = 9 'Марка - справочник
                rSet.Fields("GraphPok").Value = 2
                rSet.Fields("GraphGroup").Value = 1
                rSet.Update()
                rSet.MoveLast()
            End If
            ParentID = CInt(rSet.Fields("ID").Value)
            rSet.Close()
            rSet = DB.OpenRecordset("ReportARows", RecordsetTypeEnum.dbOpenDynaset)
            ' Links the report to the "марка" parameter found or added in the loop above.
            rSet.FindFirst("RepID=" & ParentID & " and ItemID=" & BrandParamId & " and Param='Documents'")
            If rSet.NoMatch Then
                rSet.AddNew()
                rSet.Fields("RepID").Value = ParentID
                rSet.Fields("ItemID").Value = BrandParamId
                rSet.Fields("Param").Value = "Documents"
                rSet.Update()
            End If
            ' This row is matched on report and ItemID 11 only, without a Param value.
            rSet.FindFirst("RepID=" & ParentID & " and ItemID=11")
            If rSet.NoMatch Then
                rSet.AddNew()
                rSet.Fields("RepID").Value = ParentID
                rSet.Fields("ItemID").Value = 11
                rSet.Update()
            End If
            rSet.Close()

            ' These two updates run on every call: DocMemo is shown at width 170 and DocText is
            ' hidden in both document lists.
            DB.Execute("UPDATE ColumnSetup SET ColumnSetup.Show = -1, ColumnSetup.Width = 170 WHERE ColumnSetup.Column='DocMemo' AND (ColumnSetup.Form='FrmDocs_all' or ColumnSetup.Form='FrmDocs_nakl');")
            DB.Execute("UPDATE ColumnSetup SET ColumnSetup.Show = 0 WHERE ColumnSetup.Column='DocText' AND (ColumnSetup.Form='FrmDocs_all' or ColumnSetup.Form='FrmDocs_nakl');")

            rSet = DB.OpenRecordset("ColumnSetup", RecordsetTypeEnum.dbOpenDynaset)
            ' MasterId is nonzero only when "гос_номер" was added in this run. The two column rows
            ' have no existence check, so this condition is what keeps them from being added
            ' twice. The parameter ID goes into the Column field.
            If MasterId <> 0 Then
                For i = 1 To 2
                    Select Case i
                        Case 1 : s = "FrmDocs_all"
                        Case 2 : s = "FrmDocs_nakl"
                    End Select
                    rSet.AddNew()
                    rSet.Fields("UserID").Value = 1
                    rSet.Fields("Form").Value = s
                    rSet.Fields("Column").Value = MasterId
                    rSet.Fields("Param").Value = "Documents"
                    rSet.Fields("Memo").Value = "Произвольное свойство (дополнительный признак)"
                    rSet.Fields("Width").Value = 100
                    rSet.Fields("WidthStart").Value = 100
                    rSet.Fields("Show").Value = -1
                    rSet.Fields("OrderNum").Value = 10
                    rSet.Update()
                Next
            End If
            rSet.Close()
            rSet = DB.OpenRecordset("RowParamNames", RecordsetTypeEnum.dbOpenDynaset)
            rSet.FindFirst("ParamName='Мастер'")
            If rSet.NoMatch Then
                rSet.AddNew()
                rSet.Fields("ParamName").Value = "Мастер"
                rSet.Fields("TypeID").Value = 8
                rSet.Fields("AllowType").Value = 3
                rSet.Update()
                rSet.MoveLast()
            End If
            ' MasterId now takes the ID of the "Мастер" row parameter, replacing the
            ' document-parameter ID used above.
            MasterId = CInt(rSet.Fields("ID").Value)
            rSet.Close()

            rSet = DB.OpenRecordset("ColumnSetup", RecordsetTypeEnum.dbOpenDynaset)
            ' Column is matched as a quoted value because the parameter ID is stored there as
            ' text.
            rSet.FindFirst("Form='FrmNakl_out' and Column='" & MasterId & "'")
            If rSet.NoMatch Then
                rSet.AddNew()
                rSet.Fields("UserID").Value = 1
                rSet.Fields("Form").Value = "FrmNakl_out"
                rSet.Fields("Column").Value = MasterId
                rSet.Fields("Caption").Value = "Мастер"
                rSet.Fields("Show").Value = -1
                rSet.Fields("Width").Value = 110
                rSet.Fields("Param").Value = "Rows"
                rSet.Fields("OrderNum").Value = 15
                rSet.Update()
            End If
            rSet.Close()

            ' Same find-or-add pattern as the brand report, with its ID again kept in ParentID.
            rSet = DB.OpenRecordset("ReportA", RecordsetTypeEnum.dbOpenDynaset)
            rSet.FindFirst("TextName='Мастер-Сумма'")
            If rSet.NoMatch Then
                rSet.AddNew()
                rSet.Fields("TextName").Value = "Мастер-Сумма"
                rSet.Fields("AccID").Value = 10 'Расходы
                rSet.Fields("Order").Value = 0
                rSet.Fields("GraphTypeID").Value = 14 'таблица_с_итогом
                rSet.Fields("GraphStep").Value = 10
                rSet.Fields("GraphPok").Value = 2
                rSet.Fields("GraphGroup").Value = 1
                rSet.Update()
                rSet.MoveLast()
            End If
            ParentID = CInt(rSet.Fields("ID").Value)
            rSet.Close()
            rSet = DB.OpenRecordset("ReportARows", RecordsetTypeEnum.dbOpenDynaset)
            rSet.FindFirst("RepID=" & ParentID & " and ItemID=" & MasterId & " and Param='Rows'")
            If rSet.NoMatch Then
                rSet.AddNew()
                rSet.Fields("RepID").Value = ParentID
                rSet.Fields("ItemID").Value = MasterId
                rSet.Fields("Param").Value = "Rows"
                rSet.Update()
            End If
            ' As with ItemID 11 above, this row is matched without a Param value.
            rSet.FindFirst("RepID=" & ParentID & " and ItemID=10")
            If rSet.NoMatch Then
                rSet.AddNew()
                rSet.Fields("RepID").Value = ParentID
                rSet.Fields("ItemID").Value = 10
                rSet.Update()
            End If
            rSet.Close()
            Dim Qdef As QueryDef
            Dim ItemID, TypeID As Integer
            Dim SqlText As String
            Dim ParamBase As String = "Param_documents_"
            ' Creates one saved query per document parameter with Flag=0. TypeID 7 and 8 resolve
            ' the stored ID to a name from Articles or Persons; other types read column
            ' Val_<TypeID>. For example, ID 42 with TypeID 3 gives query Param_documents_42:
            ' SELECT ItemID, Val_3 AS Val FROM DocumentParams WHERE ParamID=42.
            rSet = DB.OpenRecordset("SELECT DocumentParamNames.* FROM DocumentParamNames WHERE Flag=0")
            While Not rSet.EOF
                ItemID = CInt(rSet.Fields("ID").Value)
                TypeID = CInt(rSet.Fields("TypeID").Value)
                Select Case TypeID
                    Case 7 : SqlText = "SELECT ItemID, Articles.TextName AS Val " & _
                              " FROM DocumentParams LEFT JOIN Articles ON DocumentParams.Val_7 = Articles.ID " & _
                              " WHERE ParamID=" & ItemID
                    Case 8 : SqlText = "SELECT ItemID, Persons.TextName AS Val " & _
                             " FROM DocumentParams LEFT JOIN Persons ON DocumentParams.Val_8 = Persons.ID " & _
                             " WHERE ParamID=" & ItemID
                    Case Else : SqlText = "SELECT ItemID, Val_" & TypeID & " AS Val " & _
                             " FROM DocumentParams  WHERE ParamID=" & ItemID
                End Select
                ' A named CreateQueryDef on the database is saved at once. If a query with that
                ' name already exists, the call throws and the empty catch skips it, leaving the
                ' existing SQL unchanged.
                Try
                    Qdef = DB.CreateQueryDef(ParamBase & ItemID)
                    Qdef.SQL = SqlText
                Catch ex As Exception
                End Try
                rSet.MoveNext()
            End While
            rSet.Close()

            ParamBase = "Param_rows_"
            ' Same query building for row parameters, named Param_rows_<ID>, taken from every row
            ' parameter without a Flag filter.
            rSet = DB.OpenRecordset("SELECT RowParamNames.* FROM RowParamNames")
            While Not rSet.EOF
                ItemID = CInt(rSet.Fields("ID").Value)
                TypeID = CInt(rSet.Fields("TypeID").Value)
                Select Case TypeID
                    Case 7 : SqlText = "SELECT ItemID, Articles.TextName AS Val " & _
                              " FROM RowParams LEFT JOIN Articles ON RowParams.Val_7 = Articles.ID " & _
                              " WHERE ParamID=" & ItemID
                    Case 8 : SqlText = "SELECT ItemID, Persons.TextName AS Val " & _
                             " FROM RowParams LEFT JOIN Persons ON RowParams.Val_8 = Persons.ID " & _
                             " WHERE ParamID=" & ItemID
                    Case Else : SqlText = "SELECT ItemID, Val_" & TypeID & " AS Val " & _
                                         " FROM RowParams  WHERE ParamID=" & ItemID
                End Select
                Try
                    Qdef = DB.CreateQueryDef(ParamBase & ItemID)
                    Qdef.SQL = SqlText
                Catch ex As Exception
                End Try
                rSet.MoveNext()
            End While
            rSet.Close()

            ' Reached only when every step succeeded; the True result makes Shown report that the
            ' database was changed.
            DB.Close()
            Return True
        Catch ex As Exception
            ' Any error aborts the remaining steps. Queries and rows already written are not
            ' rolled back. Closing the database also closes its open recordsets.
            If DB IsNot Nothing Then DB.Close()
            MsgBox(ex.Message, , "Ошибка при изменении текущей базы (" & IO.Path.GetFileName(DBname) & ")")
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Returns 0 when no process named Predpr is running, -1 when at least one is, and 1 if the
    ''' process lookup throws.
    ''' </summary>
    Private Function IsAppRun() As Integer
        Try
            Dim P() As Process = Process.GetProcessesByName("Predpr")
            If P.Length = 0 Then
                Return 0
            Else
                Return -1
            End If
        Catch ex As Exception
            Return 1
        End Try
    End Function

End Class
