Imports System.IO
Imports System.Text
Imports System.Windows.Forms
Imports Microsoft.WindowsMobile.PocketOutlook
Imports Xunit

''' <summary>
''' Drives the real Form1, on the contact store of stubs/, through its buttons, its file dialogs and
''' its confirmation, on files in code page 932.
''' </summary>
Public Class FormTests
    ''' <summary>
    ''' Every file the tests write or read goes through this encoding, so the Japanese text in the
    ''' rows reaches the form and comes back in the same bytes the form reads and writes.
    ''' </summary>
    Private Shared ReadOnly Sjis As Encoding = Encoding.GetEncoding(932)

    ''' <summary>
    ''' The import header has thirteen columns: company, department, name, reading, six phone
    ''' columns and three mail columns. The rows below follow the same layout.
    ''' </summary>
    Private Const Header As String = "会社名,部署,氏名,フリガナ,電話1,電話2,電話3,電話4,電話5,電話6,メール1,メール2,メール3"

    ''' <summary>
    ''' An export line always has 17 fields. The name and the reading each fill one column, and the
    ''' mobile, PHS and FAX columns keep their prefixes even when the number is empty.
    ''' </summary>
    Private Const ExportHeader As String = "会社名,,漢字姓名,フリガナ姓名,電話,電話,携帯,PHS,FAX,,メールアドレス,メールアドレス,メールアドレス,,,,"

    ' Shows a new Form1 on an STA thread, as the program's start does, and runs the steps on it.
    Private Shared Sub WithForm(ByVal steps As Action(Of Form))
        ' An exception thrown on the UI thread would never reach the test runner, so it is kept
        ' here and thrown again once Join returns.
        Dim failure As Exception = Nothing
        Dim ui As New Threading.Thread(
            Sub()
                Try
                    Using form As New POCSV.Form1()
                        form.Show()
                        steps(form)
                        form.Close()
                    End Using
                Catch ex As Exception
                    failure = ex
                End Try
            End Sub)
        ' File dialogs need a single-threaded apartment; on any other thread, showing them fails.
        ui.SetApartmentState(Threading.ApartmentState.STA)
        ui.Start()
        ui.Join()
        If failure IsNot Nothing Then Throw New Exception(failure.Message, failure)
    End Sub

    ' Clicks the named button, gives its file dialog the file name and gives its confirmation the answer.
    Private Shared Sub Click(ByVal form As Form, ByVal button As String, ByVal name As String, Optional ByVal answer As String = "Yes")
        ' This Windows Forms timer ticks on the UI thread through the message loop that a modal
        ' dialog pumps, so it fires while PerformClick is still blocked. One tick answers the file
        ' dialog and a later tick answers the confirmation.
        Dim timer As New Timer With {.Interval = 100}
        AddHandler timer.Tick, Sub() Reply(form, name, answer)
        timer.Start()
        Try
            DirectCast(form.Controls.Find(button, True)(0), Button).PerformClick()
        Finally
            ' Disposing stops the ticks, so no later Click's dialogs get a stale answer.
            timer.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Answers the first open form other than the main one and returns; with no such form, a tick
    ''' does nothing. A form with an editable combo box is taken as a file dialog: the name goes
    ''' into the box, and its Open or Save button is clicked. Otherwise the button whose text, with
    ''' "&amp;" removed, is the answer gets clicked, so "&amp;Yes" matches "Yes". First throws when
    ''' nothing matches.
    ''' </summary>
    Private Shared Sub Reply(ByVal main As Form, ByVal name As String, ByVal answer As String)
        For Each dialog As Form In Application.OpenForms
            If dialog IsNot main Then
                Dim controls As List(Of Control) = Descendants(dialog)
                Dim box As ComboBox = controls.OfType(Of ComboBox)().FirstOrDefault(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown)
                If box IsNot Nothing Then
                    box.Text = name
                    answer = "Open Save"
                End If
                controls.OfType(Of Button)().First(Function(b) answer.Split(" "c).Contains(b.Text.Replace("&", ""))).PerformClick()
                Return
            End If
        Next
    End Sub

    ''' <summary>
    ''' Controls lists only direct children, so this recurses to reach buttons inside nested
    ''' containers. Each parent comes before its children.
    ''' </summary>
    Private Shared Function Descendants(ByVal parent As Control) As List(Of Control)
        Dim all As New List(Of Control)
        For Each child As Control In parent.Controls
            all.Add(child)
            all.AddRange(Descendants(child))
        Next
        Return all
    End Function

    ' Writes the lines to a new file in code page 932 and returns its name.
    Private Shared Function Csv(ParamArray lines() As String) As String
        ' A new GUID per file keeps tests and repeated clicks from sharing a file.
        Dim name As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString() & ".csv")
        File.WriteAllLines(name, lines, Sjis)
        Return name
    End Function

    ' Clicks export or backup into a new file and returns the lines written.
    Private Shared Function Save(ByVal form As Form, ByVal button As String) As String()
        ' The file does not exist before the click. PerformClick returns only after the handler
        ' has written it, so it can be read right away.
        Dim name As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString() & ".csv")
        Click(form, button, name)
        Return File.ReadAllLines(name, Sjis)
    End Function

    ' The contacts saved in the form's session, for what no file the form writes can show.
    Private Shared Function Saved(ByVal form As Form) As Contact()
        ' Reads the form's private session field by reflection. If the field is renamed, GetField
        ' returns Nothing and the next line throws.
        Dim session = GetType(POCSV.Form1).GetField("oSession", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        ' Contacts come back in the order of their first Update, because the collection enumerates
        ' its list.
        Return DirectCast(session.GetValue(form), OutlookSession).Contacts.Items.Cast(Of Contact)().ToArray()
    End Function

    ' A backup row of 63 columns, empty but for the given ones.
    Private Shared Function BackupRow(ParamArray fields() As (Column As Integer, Text As String)) As String
        ' Indexes 0 to 62 are valid, and a larger index throws. The joined row has 62 commas.
        Dim columns() As String = Enumerable.Repeat("", 63).ToArray()
        For Each field In fields
            columns(field.Column) = field.Text
        Next
        Return String.Join(",", columns)
    End Function

    Private Shared ReadOnly TwoRows() As String = {Header,
        ",,山田 太郎,ヤマダ タロウ,03-1111-2222,,携帯: 090-1111-2222,PHS: 070-1111-2222,FAX: 03-1111-3333,,taro@example.jp,,",
        ",,佐藤,サトウ,,,,,,,,,"}

    <Fact>
    Public Sub ImportReplacesContactsWithTheRows()
        WithForm(
            Sub(form)
                Click(form, "btnImport", Csv(TwoRows))
                Dim exported() As String = Save(form, "btnExport")
                ' A name without a space still gets a trailing space in the name and reading
                ' columns. The second half re-imports the export and expects identical output, so
                ' the export format must read back unchanged.
                Assert.Equal({ExportHeader,
                    ",,山田 太郎,ヤマダ タロウ,03-1111-2222,,携帯: 090-1111-2222,PHS: 070-1111-2222,FAX: 03-1111-3333,,taro@example.jp,,,,,,",
                    ",,佐藤 ,サトウ ,,,携帯: ,PHS: ,FAX: ,,,,,,,,"}, exported)
                Click(form, "btnImport", Csv(exported))
                Assert.Equal(exported, Save(form, "btnExport"))
            End Sub)
    End Sub

    <Fact>
    Public Sub ExportWritesOneLineAContact()
        ' The last and first names in columns 39 and 25 come out joined as "山田 花子". The second
        ' row, which sets only the last name, still gets the trailing space and the empty
        ' prefixes.
        Dim input As String = Csv("header",
            BackupRow((39, "山田"), (25, "花子"), (59, "ヤマダ"), (58, "ハナコ"), (34, "03-1"), (27, "03-2"), (42, "090-1"),
                      (51, "070-1"), (33, "03-9"), (21, "a@example.jp"), (22, "b@example.jp"), (23, "c@example.jp"), (17, "会社")),
            BackupRow((39, "佐藤")))
        WithForm(
            Sub(form)
                Click(form, "btnRestore", input)
                Assert.Equal({ExportHeader,
                    ",,山田 花子,ヤマダ ハナコ,03-1,03-2,携帯: 090-1,PHS: 070-1,FAX: 03-9,,a@example.jp,b@example.jp,c@example.jp,,,,",
                    ",,佐藤 , ,,,携帯: ,PHS: ,FAX: ,,,,,,,,"}, Save(form, "btnExport"))
            End Sub)
    End Sub

    <Fact>
    Public Sub BackupWritesHeaderAndOneRowOf63ColumnsAContact()
        WithForm(
            Sub(form)
                Click(form, "btnImport", Csv(TwoRows))
                Dim lines() As String = Save(form, "btnBackup")
                Dim names() As String = lines(0).Split(","c)
                Assert.Equal(63, names.Length)
                ' The last three backup columns are named after the members they come from, not by
                ' a plain property name.
                Assert.Equal({"Picture", "ItemId.ToString", "GetHashCode"}, names.Skip(60))
                Assert.Equal(3, lines.Length)
                Dim rows = lines.Skip(1).Select(Function(line) line.Split(","c)).ToArray()
                Assert.All(rows, Sub(row) Assert.Equal(63, row.Length))
                ' The second imported name has no space, so all of it lands in the last-name
                ' column.
                Assert.Equal({"山田", "佐藤"}, rows.Select(Function(row) row(39)))
                Assert.Equal({"", ""}, rows.Select(Function(row) row(60)))
                ' Ids come from a counter that goes up with each save, so the two rows get 1 and
                ' 2.
                Assert.NotEqual(rows(0)(61), rows(1)(61))
            End Sub)
    End Sub

    <Fact>
    Public Sub RestoreRebuildsContactsThatBackupWritesBack()
        Dim birthday As New Date(2001, 2, 3)
        ' The date is written in the current culture's short form, and the backup is expected to
        ' write it back the same way.
        Dim day As String = birthday.ToShortDateString()
        Dim rows() As String = {
            BackupRow((0, "account"), (1, day), (4, day), (5, """一行目,<br>二行目"""), (11, "本町<br>1-2"), (15, """仕事,家族"""),
                      (24, """山田  太郎"""), (25, "太郎"), (39, "山田"), (56, "http://example.jp/")),
            BackupRow((15, """"""), (24, """佐藤"""), (39, "佐藤"))}
        WithForm(
            Sub(form)
                Click(form, "btnRestore", Csv("header", rows(0), rows(1)))
                Dim first As Contact = Saved(form)(0)
                ' The restore turns "<br>" into CRLF, strips the surrounding quotes and keeps the
                ' quoted comma.
                Assert.Equal({"一行目," & vbCrLf & "二行目", "仕事,家族", "太郎"}, {first.Body, first.Categories, first.FirstName})
                Assert.Equal(birthday, first.Birthday)
                Dim lines() As String = Save(form, "btnBackup")
                Assert.Equal(3, lines.Length)
                For i As Integer = 0 To 1
                    ' Dropping the row's last two characters compares columns 0 to 60 and ignores
                    ' the id and hash code columns, which are bound to differ.
                    Assert.StartsWith(rows(i).Substring(0, rows(i).Length - 2), lines(i + 1))
                Next
            End Sub)
    End Sub

    <Fact>
    Public Sub ImportSplitsNamesAndSortsPhoneNumbers()
        Dim input As String = Csv(Header,
            ",,山田 太郎,,03-1,03-2,03-3,携帯: 090-1,携帯: 090-2,FAX: 03-9,,,",
            ",,鈴木,,,PHS: 070-1,PHS: 070-2,FAX: 03-8,FAX: 03-7,TEL: 03-5,,,",
            ",,,,,,,,,,,,")
        WithForm(
            Sub(form)
                Click(form, "btnImport", input)
                Dim lines() As String = Save(form, "btnBackup")
                Dim names As List(Of String) = lines(0).Split(","c).ToList()
                Dim columns() As String = {"LastName", "FirstName", "HomeTelephoneNumber", "Home2TelephoneNumber", "Body",
                                           "MobileTelephoneNumber", "HomeFaxNumber", "RadioTelephoneNumber"}
                Dim seen = lines.Skip(1).Select(Function(line) String.Join("|", columns.Select(Function(c) line.Split(","c)(names.IndexOf(c)))))
                ' The first row splits at the space. The first two plain numbers fill the home
                ' columns, while the third plain number and the second mobile number, which keeps
                ' its prefix, are appended to the body. The first mobile and FAX numbers lose
                ' their prefixes. In the second row, the first PHS and FAX numbers fill their
                ' columns and the second ones go to the body. The all-empty row gets the name
                ' "新規".
                Assert.Equal({
                    "山田|太郎|03-1|03-2|03-3携帯: 090-2|090-1|03-9|",
                    "鈴木||||PHS: 070-2FAX: 03-7||03-8|070-1",
                    "新規|||||||"}, seen)
            End Sub)
    End Sub

    <Fact>
    Public Sub RestoreLeavesUnreadableDatesUnset()
        WithForm(
            Sub(form)
                Click(form, "btnRestore", Csv("header", BackupRow((1, "01/01/01"), (4, "いつか"), (39, "山田"))))
                Dim row() As String = Save(form, "btnBackup")(1).Split(","c)
                ' Both the unparsable text and "01/01/01" leave the date at its year-1601 start
                ' value, and the backup writes that value as empty.
                Assert.Equal({"", ""}, {row(1), row(4)})
            End Sub)
    End Sub

    <Fact>
    Public Sub AnsweringNoLeavesTheContactsAsTheyWere()
        WithForm(
            Sub(form)
                Click(form, "btnImport", Csv(TwoRows))
                Dim before() As String = Save(form, "btnExport")
                ' Answering No to both import and restore must leave every contact untouched.
                Click(form, "btnImport", Csv(Header, ",,鈴木,,,,,,,,,,"), "No")
                Click(form, "btnRestore", Csv("header", BackupRow((39, "鈴木"))), "No")
                Assert.Equal(before, Save(form, "btnExport"))
            End Sub)
    End Sub

    <Fact>
    Public Sub ShortRowStopsTheImportKeepingEarlierRows()
        WithForm(
            Sub(form)
                Click(form, "btnImport", Csv(TwoRows))
                Dim input As String = Csv(Header, TwoRows(1), ",,鈴木,,", TwoRows(2))
                ' The five-field row makes the form throw, and the exception comes out of
                ' PerformClick. By then the old contacts are gone and only the rows before it are
                ' saved.
                Assert.Throws(Of IndexOutOfRangeException)(Sub() Click(form, "btnImport", input))
                Dim lines() As String = Save(form, "btnExport")
                Assert.Equal(2, lines.Length)
                Assert.StartsWith(",,山田 太郎,", lines(1))
            End Sub)
    End Sub
End Class
