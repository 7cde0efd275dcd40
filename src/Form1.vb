' Moves the device's Pocket Outlook contacts to and from CSV files, which are read and written in
' code page 932. The form opens one OutlookSession when it loads and disposes of it when it
' closes, and all four button handlers use that session. Export and import use a short 17-column
' layout with labelled phone columns. Backup and restore use a 63-column layout that follows the
' order of the Contact properties, and Quote on write plus a regex split on read keep each field
' that holds a comma in one column. Import and restore first delete every existing contact, then
' add one contact for each line after the header.
Imports System.IO
Imports System.Text
Imports Microsoft.WindowsMobile.PocketOutlook


Public Class Form1

	Public Sub New()
		MyBase.New()

		'この呼び出しは Windows フォーム デザイナで必要です。
		InitializeComponent()

		'InitializeComponent() 呼び出しの後で初期化を追加
	End Sub

    ''' <summary>
    ''' Set in Form1_Load and disposed in Form1_Closing, so the button handlers work only between
    ''' those two events.
    ''' </summary>
    Private oSession As OutlookSession

    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        oSession = New OutlookSession()
    End Sub

    Private Sub Form1_Closing(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        oSession.Dispose()
    End Sub

    ''' <summary>
    ''' Reads the short layout that export writes. After the user confirms, it clears the contact
    ''' folder, skips the header and turns each remaining line into a new contact. Lines are split
    ''' on every comma with no quote handling, and columns 2 to 12 are read, so each row needs at
    ''' least 13 fields.
    ''' </summary>
    Private Sub btnImport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnImport.Click
        Dim ofd As New OpenFileDialog()
        Dim reader As StreamReader

        '表示するファイルフィルタを設定する
        ofd.Filter = "CSVファイル(*.csv)|*.csv|すべて(*.*)|*.*"
        
        'デフォルトのフィルタ インデックスを指定する
        ofd.FilterIndex = 1

        ' Cancelling the dialog leaves the contacts untouched.
        If ofd.ShowDialog() = DialogResult.OK Then

            '既存データを削除してもよいか確認
            If MsgBox("既存の連絡先はすべて削除されます。よろしいですか？", MsgBoxStyle.Question Or MsgBoxStyle.YesNo Or MsgBoxStyle.DefaultButton2 Or MsgBoxStyle.Critical, "確認") = MsgBoxResult.Yes Then

                ' DoEvents lets the status bar repaint before the blocking work starts. The form
                ' also keeps handling input between rows while the loop runs.
                StatusBar1.Text = "準備中です…"
                System.Windows.Forms.Application.DoEvents()

                ' Opened before the Try, so the Finally closes it on every path once opening has
                ' succeeded. Export writes in the same code page, so an exported file reads back
                ' with the same characters.
                reader = New StreamReader(ofd.FileName, System.Text.Encoding.GetEncoding(932))

                Try
                    Dim contacts As ContactFolder = oSession.Contacts()
                    ' Every existing contact is deleted before any line is parsed. If a row
                    ' throws, only the contacts saved from earlier rows remain.
                    contacts.Items.Clear()

                    '一行目を捨てる
                    reader.ReadLine()

                    ' Counts data lines for the status bar, starting from zero, so the header is
                    ' not counted.
                    Dim i As Integer
                    While (reader.Peek()>=0)

                        '処理中.....
                        i+=1
                        StatusBar1.Text = "処理中です…(" & i.ToString & ")"
                        System.Windows.Forms.Application.DoEvents()

                        ' These flags are reset for each row. Each marks a phone slot already
                        ' filled for this contact, so a second number of the same kind goes into
                        ' the notes instead of overwriting the first.
                        Dim bHomeTelephoneNumber As Boolean = False
                        Dim bHome2TelephoneNumber As Boolean = False
                        Dim bMobileTelephoneNumber As Boolean = False
                        Dim bHomeFaxNumber As Boolean = False
                        Dim bRadioTelephoneNumber As Boolean = False

                        'ラインを読む
                        Dim line As String
                        line = reader.ReadLine()

                        Dim data() As String
                        data = line.Split(","c)

                        ' The new contact is saved only by the Update call at the end of the row.
                        Dim c As Contact = contacts.Items.AddNew()

                        '姓名
                        Dim bufstr As String
                        Dim buf() As String
                        ' An empty name column gets a placeholder last name. Otherwise quotes are
                        ' removed and the text is split on spaces: "A B" gives last name A and
                        ' first name B. One word, or three or more words, set only the last name.
                        If (data(2).Length = 0) Then
                            c.LastName = "新規"
                        Else
                            bufstr = data(2).Replace("""", "")
                            buf = bufstr.Split(" "c)
                            c.LastName = buf(0)
                            If (buf.Length = 2) Then
                                c.FirstName = buf(1)
                            End If
                        End If
                   

                        '姓名フリガナ
                        If (data(3).Length = 0) Then
                            c.YomiLastName = ""
                        Else
                            ' The reading columns follow the same rule as the name, except that an
                            ' empty column sets an empty last reading.
                            bufstr = data(3).Replace("""", "")
                            buf = bufstr.Split(" "c)
                            c.YomiLastName = buf(0)
                            If (buf.Length = 2) Then
                                c.YomiFirstName = buf(1)
                            End If
                        End If

                        '電話
                        For j As Integer = 4 To 9

                            ' Columns 4 to 9 are all treated as phone columns and read in order. A
                            ' value with no space is an unlabelled number: the first fills the
                            ' home number, the second fills the second home number, and any more
                            ' are appended to the notes with no separator. Splitting an empty
                            ' string yields one empty element, so an empty column also takes a
                            ' home slot.
                            Dim phones() As String
                            bufstr = data(j).Replace("""", "")
                            phones = bufstr.Split(" "c)

                            If (phones.Length = 1) Then
                                If (bHomeTelephoneNumber = False) Then
                                    c.HomeTelephoneNumber = phones(0)
                                    bHomeTelephoneNumber = True
                                ElseIf (bHome2TelephoneNumber = False) Then
                                    c.Home2TelephoneNumber = phones(0)
                                    bHome2TelephoneNumber = True
                                Else
                                    c.Body += phones(0)
                                End If
                            Else
                                ' A labelled value is matched on its first word, which export
                                ' writes as a label followed by one space. For the mobile label
                                ' followed by 090, phones(1) is 090. A value with any other first
                                ' word is dropped, and text after a second space is lost.
                                If (phones(0) = "携帯:") Then
                                    If (bMobileTelephoneNumber = False) Then
                                        c.MobileTelephoneNumber = phones(1)
                                        bMobileTelephoneNumber = True
                                    Else
                                        ' A repeated label keeps its label text in the notes,
                                        ' unlike a repeated unlabelled number.
                                        c.Body += "携帯: " & phones(1)
                                    End If
                                End If
                                If (phones(0) = "FAX:") Then
                                    If (bHomeFaxNumber = False) Then
                                        c.HomeFaxNumber = phones(1)
                                        bHomeFaxNumber = True
                                    Else
                                        c.Body += "FAX: " & phones(1)
                                    End If
                                End If
                                If (phones(0) = "PHS:") Then
                                    If (bRadioTelephoneNumber = False) Then
                                        c.RadioTelephoneNumber = phones(1)
                                        bRadioTelephoneNumber = True
                                    Else
                                        c.Body += "PHS: " & phones(1)
                                    End If
                                End If
                            End If

                        Next

                        'メールアドレス
                        c.Email1Address = data(10).Replace("""", "")
                        c.Email2Address = data(11).Replace("""", "")
                        c.Email3Address = data(12).Replace("""", "")

                        ' Saves this contact before the next line is read.
                        c.Update()
                    End While
                Finally
                    ' Runs on success and on any exception. After the stream closes, the exception
                    ' propagates out of the handler and the completion message is not shown.
                    reader.Close()
                End Try

                StatusBar1.Text = "完了しました。"
            Else
                Return
            End If
        End If
    End Sub

    ''' <summary>
    ''' Writes a header line, which import skips, and then one wholesaler-style line per contact.
    ''' </summary>
    Private Sub btnExport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExport.Click
        Dim sfd As New SaveFileDialog()
        Dim writer As StreamWriter

        '表示するファイルフィルタを設定する
        sfd.Filter = "CSVファイル(*.csv)|*.csv|すべて(*.*)|*.*"
        
        'デフォルトのフィルタ インデックスを指定する
        sfd.FilterIndex = 1

        If (sfd.ShowDialog() = DialogResult.OK) Then

            ' Shown before the file is created; DoEvents lets the label repaint first.
            StatusBar1.Text = "準備中です…"
            System.Windows.Forms.Application.DoEvents()

            'すでに存在するときは確認しない

            writer = New StreamWriter(sfd.FileName, False,System.Text.Encoding.GetEncoding(932))

            'ヘッダー
            writer.WriteLine("会社名,,漢字姓名,フリガナ姓名,電話,電話,携帯,PHS,FAX,,メールアドレス,メールアドレス,メールアドレス,,,,")

            Dim list As ContactFolder = oSession.Contacts

            Dim item As Contact
            Dim i As Integer
            Dim line As String
            ' Each contact in the folder becomes exactly one line.
            For Each item In list.Items()

                i+=1
                StatusBar1.Text = "処理中です…(" & i.ToString & ")"
                System.Windows.Forms.Application.DoEvents()

                ' Fields 0 and 1 stay empty, so the name lands in column 2, where import reads it.
                ' The name is written as last name, space, first name. With no first name this
                ' leaves a trailing space, which import splits into an empty first name.
                line = ","   '会社名
                line &= ","

                '漢字姓名
                line &= item.LastName & " " & item.FirstName & ","

                'フリガナ姓名
                line &= item.YomiLastName & " " & item.YomiFirstName & ","

                '電話
                line &= item.HomeTelephoneNumber & ","

                ' The two home numbers fill columns 4 and 5 without labels, so import's unlabelled
                ' rule returns them to the same two fields in order.
                line &= item.Home2TelephoneNumber & ","

                '携帯
                line &= "携帯: " & item.MobileTelephoneNumber & ","

                'PHS
                line &= "PHS: " & item.RadioTelephoneNumber & ","

                'FAX
                line &= "FAX: " & item.HomeFaxNumber & ","
                ' Column 9 is left empty. Import reads it as a phone column, but by then both home
                ' slots are taken, so it appends this empty value to the notes and leaves them
                ' unchanged.
                line &= ","

                'メールアドレス
                line &= item.Email1Address & ","
                line &= item.Email2Address & ","
                line &= item.Email3Address & ","
                ' These three separators, plus the empty field after the last comma, bring the row
                ' to 17 fields.
                line &= ","
                line &= ","
                line &= ","

                writer.WriteLine(line)


            Next

            writer.Flush()
            writer.Close()

            StatusBar1.Text = "完了しました。"

        End If

    End Sub

    ''' <summary>
    ''' Writes every Contact property named in the header, one column each and in the same order, so
    ''' restore can read fields by position. Text that may hold a comma goes through Quote.
    ''' Multi-line text has CRLF replaced by &lt;br&gt;, which keeps each record on one line. An
    ''' existing file is overwritten without asking.
    ''' </summary>
    Private Sub btnBackup_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBackup.Click
        Dim sfd As New SaveFileDialog()
        Dim writer As StreamWriter

        '表示するファイルフィルタを設定する
        sfd.Filter = "CSVファイル(*.csv)|*.csv|すべて(*.*)|*.*"
        
        'デフォルトのフィルタ インデックスを指定する
        sfd.FilterIndex = 1

        If sfd.ShowDialog() = DialogResult.OK Then

            'すでに存在するときは確認しない

            writer = New StreamWriter(sfd.FileName, False, System.Text.Encoding.GetEncoding(932))

            Dim list As ContactFolder = oSession.Contacts

            'ヘッダー
            Dim strLine As String
            ' These are the 63 column names. Restore reads columns by these positions and skips
            ' columns 24, 60, 61 and 62.
            strLine = "AccountName,Anniversary,AssistantName,AssistantTelephoneNumber,Birthday,Body,Business2TelephoneNumber,BusinessAddressCity,BusinessAddressCountry,BusinessAddressPostalCode,BusinessAddressState,BusinessAddressStreet,BusinessFaxNumber,BusinessTelephoneNumber,CarTelephoneNumber,Categories,Children,CompanyName,CompanyTelephoneNumber,CustomerId,Department,Email1Address,Email2Address,Email3Address,FileAs,FirstName,GovernmentId,Home2TelephoneNumber,HomeAddressCity,HomeAddressCountry,HomeAddressPostalCode,HomeAddressState,HomeAddressStreet,HomeFaxNumber,HomeTelephoneNumber,IM1Address,IM2Address,IM3Address,JobTitle,LastName,Manager,MiddleName,MobileTelephoneNumber,Nickname,OfficeLocation,OtherAddressCity,OtherAddressCountry,OtherAddressPostalCode,OtherAddressState,OtherAddressStreet,PagerNumber,RadioTelephoneNumber,RingTone,Spouse,Suffix,Title,WebPage.OriginalString,YomiCompanyName,YomiFirstName,YomiLastName,Picture,ItemId.ToString,GetHashCode"
            writer.WriteLine(strLine)

            StatusBar1.Text = "準備中です…"
            System.Windows.Forms.Application.DoEvents()

            '内容
            Dim item As Contact
            Dim i As Integer
            ' Unlike import, this loop has no Try, so an exception while writing a row leaves the
            ' rest of the handler unrun.
            For Each item In list.Items()

                '処理中.....
                i+=1
                StatusBar1.Text = "処理中です…(" & i.ToString & ")"
                System.Windows.Forms.Application.DoEvents()

                strLine = Quote(item.AccountName) & ","

                ' A year of 1601 is treated as no date and written as an empty column. Other dates
                ' use the short date format of the current culture, and restore parses them with
                ' CDate under the culture in effect at that time.
                If (item.Anniversary.Year = 1601) Then
                    strLine &= ","
                Else
                    strLine &= item.Anniversary.ToShortDateString() & ","
                End If

                strLine &= Quote(item.AssistantName) & ","

                ' Phone numbers, postal codes, e-mail and IM addresses are written without going
                ' through Quote.
                strLine &= item.AssistantTelephoneNumber & ","

                If (item.Birthday.Year = 1601) Then
                    strLine &= ","
                Else
                    strLine &= item.Birthday.ToShortDateString() & ","
                End If

                ' Example: a note with the lines "one" and "two, more" is written as "one<br>two,
                ' more" inside quotes. Restore strips the quotes, then turns <br> back into CRLF.
                strLine &= Quote(item.Body.Replace(vbCrLf, "<br>")) & ","

                strLine &= item.Business2TelephoneNumber & ","

                strLine &= Quote(item.BusinessAddressCity) & ","

                strLine &= Quote(item.BusinessAddressCountry) & ","

                strLine &= item.BusinessAddressPostalCode & ","

                strLine &= Quote(item.BusinessAddressState) & ","

                strLine &= Quote(item.BusinessAddressStreet.Replace(vbCrLf, "<br>")) & ","

                strLine &= item.BusinessFaxNumber & ","

                strLine &= item.BusinessTelephoneNumber & ","

                strLine &= item.CarTelephoneNumber & ","

                ' Categories is a comma-separated list, so it is always wrapped in quotes, with any
                ' quote inside doubled, as Quote does. "Work,Family" is stored as "Work,Family".
                strLine &= """" & item.Categories.Replace("""", """""") & ""","

                strLine &= Quote(item.Children) & ","

                strLine &= Quote(item.CompanyName) & ","

                strLine &= item.CompanyTelephoneNumber & ","

                strLine &= Quote(item.CustomerId) & ","

                strLine &= Quote(item.Department) & ","

                strLine &= item.Email1Address & ","

                strLine &= item.Email2Address & ","

                strLine &= item.Email3Address & ","

                'ヘッダーに，中に「,」を含んでいるかも知れないスペース区切りという項目があるため
                strLine &= """" & item.FileAs.Replace(",", " ") & ""","

                ' FileAs, written just above, has its commas turned into spaces so it stays one
                ' column. Restore skips column 24.
                strLine &= Quote(item.FirstName.Trim()) & ","
                
                strLine &= Quote(item.GovernmentId) & ","

                strLine &= item.Home2TelephoneNumber & ","

                strLine &= Quote(item.HomeAddressCity) & ","

                strLine &= Quote(item.HomeAddressCountry) & ","

                strLine &= item.HomeAddressPostalCode & ","

                strLine &= Quote(item.HomeAddressState) & ","

                strLine &= Quote(item.HomeAddressStreet.Replace(vbCrLf, "<br>")) & ","

                strLine &= item.HomeFaxNumber & ","

                strLine &= item.HomeTelephoneNumber & ","

                strLine &= item.IM1Address & ","

                strLine &= item.IM2Address & ","

                strLine &= item.IM3Address & ","

                strLine &= Quote(item.JobTitle) & ","

                strLine &= Quote(item.LastName.Trim()) & ","

                strLine &= Quote(item.Manager) & ","

                ' Names are trimmed of surrounding spaces before writing, and restore assigns them
                ' as they are read.
                strLine &= Quote(item.MiddleName.Trim()) & ","

                strLine &= item.MobileTelephoneNumber & ","

                strLine &= Quote(item.Nickname) & ","

                strLine &= Quote(item.OfficeLocation) & ","

                strLine &= Quote(item.OtherAddressCity) & ","

                strLine &= Quote(item.OtherAddressCountry) & ","

                strLine &= item.OtherAddressPostalCode & ","

                strLine &= Quote(item.OtherAddressState) & ","

                strLine &= Quote(item.OtherAddressStreet.Replace(vbCrLf, "<br>")) & ","

                strLine &= item.PagerNumber & ","

                strLine &= item.RadioTelephoneNumber & ","

                strLine &= Quote(item.RingTone) & ","

                strLine &= Quote(item.Spouse) & ","

                strLine &= Quote(item.Suffix) & ","

                strLine &= Quote(item.Title) & ","

                'ポケットアウトルックのバグか？ WebPageにNULLが入っていると例外
                Try
                    ' The catch still writes the separator, so when the web page is missing every
                    ' later column stays in place.
                    strLine &= Quote(item.WebPage.OriginalString) & ","
                Catch ex As System.NullReferenceException
                    strLine &= ","
                End Try

                strLine &= Quote(item.YomiCompanyName) & ","

                strLine &= Quote(item.YomiFirstName) & ","

                strLine &= Quote(item.YomiLastName) & ","

                ' Picture is not written, and its column stays empty.
                strLine &= ","

                ' The item id and hash code end the row with no trailing comma, which gives 63
                ' fields like the header. Restore ignores both.
                strLine &= item.ItemId.ToString() & ","

                strLine &= item.GetHashCode().ToString()

                writer.WriteLine(strLine)

            Next

            writer.Flush()
            writer.Close()

            StatusBar1.Text = "完了しました。"

        End If

    End Sub

    ''' <summary>
    ''' Wraps a backup field that holds a comma in double quotes, doubling any quote inside, so
    ''' restore reads it as one column.
    ''' </summary>
    Private Function Quote(ByVal text As String) As String
        ' Only a comma triggers quoting: ab,c becomes "ab,c" and a"b,c becomes "a""b,c". Text such
        ' as a"b with no comma is returned unchanged, quote included.
        If text.Contains(",") Then
            Return """" & text.Replace("""", """""") & """"
        End If
        Return text
    End Function

    ''' <summary>
    ''' Reverses backup. After the user confirms, it deletes every contact, skips the header and
    ''' builds one contact per line, reading each field by its column position. Column 59 is read,
    ''' so each line must yield at least 60 fields. A shorter line throws, which ends the restore
    ''' and keeps the contacts saved from earlier rows.
    ''' </summary>
    Private Sub btnRestore_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRestore.Click

        Dim ofd As New OpenFileDialog()
        Dim reader As StreamReader

        '表示するファイルフィルタを設定する
        ofd.Filter = "CSVファイル(*.csv)|*.csv|すべて(*.*)|*.*"

        'デフォルトのフィルタ インデックスを指定する
        ofd.FilterIndex = 1

        If ofd.ShowDialog() = DialogResult.OK Then

            '既存データを削除してもよいか確認
            If MsgBox("既存の連絡先はすべて削除されます。よろしいですか？", MsgBoxStyle.Question Or MsgBoxStyle.YesNo Or MsgBoxStyle.DefaultButton2 Or MsgBoxStyle.Critical, "確認") = MsgBoxResult.Yes Then

                StatusBar1.Text = "準備中です…"
                System.Windows.Forms.Application.DoEvents()

                ' Uses the same code page that backup writes.
                reader = New StreamReader(ofd.FileName, System.Text.Encoding.GetEncoding(932))

                Try
                    Dim contacts As ContactFolder = oSession.Contacts()
                    ' Contacts are cleared before any line is read, as in import.
                    contacts.Items.Clear()

                    '一行目を捨てる
                    reader.ReadLine()

                    Dim i As Integer
                    While (reader.Peek()>=0)

                        '処理中.....
                        i+=1
                        StatusBar1.Text = "処理中です…(" & i.ToString & ")"
                        System.Windows.Forms.Application.DoEvents()

                        'ラインを読む
                        Dim line As String
                        line = reader.ReadLine()

                        ' Example: the line a,"x,y", yields three fields: a, then "x,y" still in
                        ' its quotes, then an empty field after the last comma. The look-behind
                        ' lets a match start only at the start of the line or right after a comma.
                        ' Empty fields between adjacent commas are kept, and no extra empty match
                        ' appears at the end of a field.
                        Dim data() As String
                        ' A field wrapped in double quotes, with any quote inside doubled, is one
                        ' column even when it holds commas, as Quote writes it. Any other field runs
                        ' to the next comma. Quotes are stripped from each field only after splitting.
                        data = RegularExpressions.Regex.Matches(line, "(?<=^|,)(""(?:[^""]|"""")*""(?=,|$)|[^,]*)") _
                            .Cast(Of RegularExpressions.Match)().Select(Function(m) m.Value).ToArray()

                        '項目数は全部で 63

                        Dim c As Contact = contacts.Items.AddNew()

                        '0
                        c.AccountName = data(0).Replace("""", "")
                        '1
                        Try
                            ' An empty column makes CDate throw, and the catch leaves the date
                            ' unset. Any other value that cannot be parsed is ignored the same
                            ' way.
                            c.Anniversary = CDate(data(1).Replace("01/01/01", "").Replace("""", ""))
                        Catch ex As System.Exception
                        End Try
                        '2
                        c.AssistantName = data(2).Replace("""", "")
                        '3
                        c.AssistantTelephoneNumber = data(3).Replace("""", "")
                        '4
                        Try
                            ' Handled the same way as the anniversary.
                            c.Birthday = CDate(data(4).Replace("01/01/01", "").Replace("""", ""))
                        Catch ex As System.Exception
                        End Try
                        '5
                        c.Body = data(5).Replace("""", "").Replace("<br>", vbCrLf)
                        '6
                        c.Business2TelephoneNumber = data(6).Replace("""", "")
                        '7
                        c.BusinessAddressCity = data(7).Replace("""", "")
                        '8
                        c.BusinessAddressCountry = data(8).Replace("""", "")
                        '9
                        c.BusinessAddressPostalCode = data(9).Replace("""", "")
                        '10
                        c.BusinessAddressState = data(10).Replace("""", "")
                        '11
                        c.BusinessAddressStreet = data(11).Replace("""", "").Replace("<br>", vbCrLf)
                        '12
                        c.BusinessFaxNumber = data(12).Replace("""", "")
                        '13
                        c.BusinessTelephoneNumber = data(13).Replace("""", "")
                        '14
                        c.CarTelephoneNumber = data(14).Replace("""", "")
                        '15
                        c.Categories = data(15).Replace("""", "")
                        '16
                        c.Children = data(16).Replace("""", "")
                        '17
                        c.CompanyName = data(17).Replace("""", "")
                        '18
                        c.CompanyTelephoneNumber = data(18).Replace("""", "")
                        '19
                        c.CustomerId = data(19).Replace("""", "")
                        '20
                        c.Department = data(20).Replace("""", "")
                        '21
                        c.Email1Address = data(21).Replace("""", "")
                        '22
                        c.Email2Address = data(22).Replace("""", "")
                        '23
                        c.Email3Address = data(23).Replace("""", "")
                        '24 FileAs
                        '25
                        c.FirstName = data(25).Replace("""", "")
                        '26
                        c.GovernmentId = data(26).Replace("""", "")
                        '27
                        c.Home2TelephoneNumber = data(27).Replace("""", "")
                        '28
                        c.HomeAddressCity = data(28).Replace("""", "")
                        '29
                        c.HomeAddressCountry = data(29).Replace("""", "")
                        '30
                        c.HomeAddressPostalCode = data(30).Replace("""", "")
                        '31
                        c.HomeAddressState = data(31).Replace("""", "")
                        '32
                        c.HomeAddressStreet = data(32).Replace("""", "").Replace("<br>", vbCrLf)
                        '33
                        c.HomeFaxNumber = data(33).Replace("""", "")
                        '34
                        c.HomeTelephoneNumber = data(34).Replace("""", "")
                        '35
                        c.IM1Address = data(35).Replace("""", "")
                        '36
                        c.IM2Address = data(36).Replace("""", "")
                        '37
                        c.IM3Address = data(37).Replace("""", "")
                        '38
                        c.JobTitle = data(38).Replace("""", "")
                        '39
                        c.LastName = data(39).Replace("""", "")
                        '40
                        c.Manager = data(40).Replace("""", "")
                        '41
                        c.MiddleName = data(41).Replace("""", "")
                        '42
                        c.MobileTelephoneNumber = data(42).Replace("""", "")
                        '43
                        c.Nickname = data(43).Replace("""", "")
                        '44
                        c.OfficeLocation = data(44).Replace("""", "")
                        '45
                        c.OtherAddressCity = data(45).Replace("""", "")
                        '46
                        c.OtherAddressCountry = data(46).Replace("""", "")
                        '47
                        c.OtherAddressPostalCode = data(47).Replace("""", "")
                        '48
                        c.OtherAddressState = data(48).Replace("""", "")
                        '49
                        c.OtherAddressStreet = data(49).Replace("""", "").Replace("<br>", vbCrLf)
                        '50
                        c.PagerNumber = data(50).Replace("""", "")
                        '51
                        c.RadioTelephoneNumber = data(51).Replace("""", "")
                        '52
                        c.RingTone = data(52).Replace("""", "")
                        '53
                        c.Spouse = data(53).Replace("""", "")
                        '54
                        c.Suffix = data(54).Replace("""", "")
                        '55
                        c.Title = data(55).Replace("""", "")
                        '56
                        If (data(56).Replace("""", "") <> "") Then
                            ' Unlike the dates, this call has no Try. A value that the Uri
                            ' constructor rejects throws out of the loop, so the restore stops at
                            ' this row.
                            c.WebPage = New System.Uri(data(56).Replace("""", ""))
                        End If
                        '57
                        c.YomiCompanyName = data(57).Replace("""", "")
                        '58
                        c.YomiFirstName = data(58).Replace("""", "")
                        '59
                        c.YomiLastName = data(59).Replace("""", "")

                        '60 Picture

                        '61 Id

                        '62 ハッシュ値

                        c.Update()

                    End While
                Finally
                    ' Closes the file on every exit, including when a row throws.
                    reader.Close()
                End Try

                StatusBar1.Text = "完了しました。"
            Else
                ' Choosing No returns before anything is deleted. The default button is No, so
                ' pressing Enter also declines.
                Return
            End If
        End If
    End Sub
End Class
