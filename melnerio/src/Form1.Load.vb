' Sets up the start-up form when it loads. Settings come from applestart.xml under strfilepath,
' and either the library file stored there or a default one fills the library box, while
' excelvalue supplies the text for gsmcTextBox. The settings document is saved back before the
' registry is searched, so a default library path chosen during load is kept whatever the probes
' find. The probes then fill FileList and cbleixing side by side, with the counter qdzc as the
' shared index, so the executable path behind list item i sits in FileList(i).
Imports System.Xml
Imports System.IO
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Fills the start-up window from applestart.xml, then lists every AutoCAD version found in the
    ''' registry. A failure part-way is shown in a message and leaves the form partly filled and
    ''' the rest of the steps unrun.
    ''' </summary>
    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Try

            ' strfilepath is joined to file names with no separator added, so it must already end
            ' with a backslash. A missing icon file throws here, and the outer Catch stops the
            ' whole load at this point.
            Me.Icon = New Icon(strfilepath & "apple.ico")
            Dim xmlkk As New XmlDocument
            Dim koxiang, kjx As String
            ' A missing or malformed applestart.xml throws here, before any control is filled.
            xmlkk.Load(strfilepath & "applestart.xml")
            Dim node3, node4 As XmlElement
            ' CType leaves node3 or node4 as Nothing when the element is absent. That only
            ' surfaces later, at the InnerText reads for the check boxes, after the text boxes
            ' have already been filled.
            node3 = CType(xmlkk.SelectSingleNode("applestart/qdd"), XmlElement)
            node4 = CType(xmlkk.SelectSingleNode("applestart/zcfl"), XmlElement)
            ' Unlike node3 and node4, these two elements are dereferenced at once, so a missing
            ' zjmxx or kxz element ends the load here.
            koxiang = xmlkk.SelectSingleNode("applestart/zjmxx").InnerText
            kjx = xmlkk.SelectSingleNode("applestart/kxz").InnerText
            ' The stored library path is used only if the file exists and its extension is exactly
            ' ".rpk". Path.GetExtension includes the leading dot, so "D:\lib\a.rpk" passes, while
            ' "D:\lib\a" or a folder path falls through to the default.
            If File.Exists(kjx) AndAlso Path.GetExtension(kjx) = ".rpk" Then
                Me.dekComboBox.Text = kjx
                Dim xml As New XmlDocument
                xml.Load(kjx)
                ' The library file must have a root element appleku carrying a name attribute. If
                ' either is missing, the Nothing result is dereferenced and the outer Catch ends
                ' the load, with the combo box already set.
                Dim root As XmlElement = CType(xml.SelectSingleNode("appleku"), XmlElement)
                Me.lbcadx.Text = root.Attributes.GetNamedItem("name").InnerText
            ElseIf File.Exists(strfilepath & "库文件\红苹果通用库.rpk") Then
                Me.dekComboBox.Text = strfilepath & "库文件\红苹果通用库.rpk"
                ' Writing the default back into the kxz element lets the Save below store it, so
                ' the next load takes the first branch. In this branch lbcadx keeps its previous
                ' text, because the default file is not opened.
                xmlkk.SelectSingleNode("applestart/kxz").InnerText = strfilepath & "库文件\红苹果通用库.rpk"
            Else
                ' With neither file present, the box is cleared and kxz keeps its old value, so
                ' the same check repeats on the next load.
                Me.dekComboBox.Text = ""
            End If

            Me.rjbtTextBox.Text = koxiang
            ' The window title is the zjmxx text with a fixed suffix appended after a hyphen.
            Me.Text = koxiang & "-启动程序"
            Dim jxig As String = excelvalue(strfilepath, "模板A.xls", "封面A", "21", "1")

            ' Replace drops every occurrence of the prefix; when the text lacks it, the value is
            ' shown unchanged.
            Me.gsmcTextBox.Text = Replace(jxig, "编制单位:", "")

            ' qdzc counts the installs found so far and is the next free slot in FileList. It
            ' rises only together with an Add to cbleixing, which keeps the two in step.
            Dim qdzc As Integer
            qdzc = 0

            Dim key, keyd As Microsoft.Win32.RegistryKey

            ' Only the LocalMachine hive is searched, so entries under CurrentUser are not
            ' considered.
            key = My.Computer.Registry.LocalMachine

            Dim keyss, qddz As String
            keyss = node4.InnerText
            qddz = node3.InnerText
            ' Only the exact text "0" clears a box; any other value, including an empty element,
            ' checks it.
            If keyss = "0" Then
                Me.zcflCheckBox.Checked = False
            Else
                Me.zcflCheckBox.Checked = True
            End If

            If qddz = "0" Then
                Me.qddCheckBox.Checked = False
            Else
                Me.qddCheckBox.Checked = True
            End If

            ' The save runs on every load that gets this far, rewriting the file even when nothing
            ' changed. It comes before the registry probes, so even when no install is found the
            ' default library path set above is already stored.
            xmlkk.Save(strfilepath & "applestart.xml")

            ' Each block probes one release and language. The 804 keys are Simplified Chinese
            ' installs and the 409 keys are English ones, matching the labels added. If the key is
            ' absent, OpenSubKey returns Nothing and GetValue throws. The empty Catch then skips
            ' that version. The keys are opened read-only, so a user without administrator rights
            ' is not refused.
            Try
                ' keyd is shared by all the probes and reassigned at the start of each, so a probe
                ' never reads the previous block's key.
                keyd = key.OpenSubKey("Software\Autodesk\AutoCAD\R19.0\ACAD-B001:804\MiniDump", False)
                Dim lujin As String
                ' GetValue is called twice, once to test for Nothing and once to read. A value
                ' that exists but is not a string is converted by CStr, and a missing value skips
                ' this version without adding anything.
                If Not IsNothing(keyd.GetValue("SendAppPath")) Then
                    lujin = CStr(keyd.GetValue("SendAppPath"))
                    ' The install folder gets acad.exe appended, with a backslash added only when
                    ' one is missing: "C:\CAD\" and "C:\CAD" both give "C:\CAD\acad.exe", and an
                    ' empty value gives "\acad.exe".
                    If Strings.Right(lujin, 1) = "\" Then
                        lujin = lujin & "acad.exe"
                    Else
                        lujin = lujin & "\"
                        lujin = lujin & "acad.exe"
                    End If
                    ' The path is stored before the label is added. If FileList has no slot at
                    ' index qdzc, the assignment throws into the empty Catch before Add runs, so
                    ' no label ever appears without a path.
                    FileList(qdzc) = lujin
                    qdzc = qdzc + 1
                    Me.cbleixing.Items.Add("AutoCAD 2013-简体中文(Simplified Chinese)")
                End If
            Catch ew As Exception
            End Try

            Try
                ' This is the same release key as above with the English language code, so when
                ' both languages are installed the list gets two entries for one release.
                keyd = key.OpenSubKey("Software\Autodesk\AutoCAD\R19.0\ACAD-B001:409\MiniDump", False)
                Dim lujin As String
                If Not IsNothing(keyd.GetValue("SendAppPath")) Then
                    lujin = CStr(keyd.GetValue("SendAppPath"))
                    If Strings.Right(lujin, 1) = "\" Then
                        lujin = lujin & "acad.exe"
                    Else
                        lujin = lujin & "\"
                        lujin = lujin & "acad.exe"
                    End If
                    FileList(qdzc) = lujin
                    qdzc = qdzc + 1
                    Me.cbleixing.Items.Add("AutoCAD 2013-英文版(English)")
                End If
            Catch ew As Exception
            End Try

            Try
                ' From here on, each pair of blocks changes only the release and product segments
                ' of the key path and the label text; the path-building and counter steps are
                ' identical.
                keyd = key.OpenSubKey("Software\Autodesk\AutoCAD\R19.1\ACAD-D001:804\MiniDump", False)
                Dim lujin As String
                If Not IsNothing(keyd.GetValue("SendAppPath")) Then
                    lujin = CStr(keyd.GetValue("SendAppPath"))
                    If Strings.Right(lujin, 1) = "\" Then
                        lujin = lujin & "acad.exe"
                    Else
                        lujin = lujin & "\"
                        lujin = lujin & "acad.exe"
                    End If
                    FileList(qdzc) = lujin
                    qdzc = qdzc + 1
                    Me.cbleixing.Items.Add("AutoCAD 2014-简体中文(Simplified Chinese)")
                End If
            Catch ew As Exception
            End Try

            Try
                keyd = key.OpenSubKey("Software\Autodesk\AutoCAD\R19.1\ACAD-D001:409\MiniDump", False)
                Dim lujin As String
                If Not IsNothing(keyd.GetValue("SendAppPath")) Then
                    lujin = CStr(keyd.GetValue("SendAppPath"))
                    If Strings.Right(lujin, 1) = "\" Then
                        lujin = lujin & "acad.exe"
                    Else
                        lujin = lujin & "\"
                        lujin = lujin & "acad.exe"
                    End If
                    FileList(qdzc) = lujin
                    qdzc = qdzc + 1
                    Me.cbleixing.Items.Add("AutoCAD 2014-英文版(English)")
                End If
            Catch ew As Exception
            End Try

            Try
                keyd = key.OpenSubKey("Software\Autodesk\AutoCAD\R20.0\ACAD-E001:804\MiniDump", False)
                Dim lujin As String
                If Not IsNothing(keyd.GetValue("SendAppPath")) Then
                    lujin = CStr(keyd.GetValue("SendAppPath"))
                    If Strings.Right(lujin, 1) = "\" Then
                        lujin = lujin & "acad.exe"
                    Else
                        lujin = lujin & "\"
                        lujin = lujin & "acad.exe"
                    End If
                    FileList(qdzc) = lujin
                    qdzc = qdzc + 1
                    Me.cbleixing.Items.Add("AutoCAD 2015-简体中文(Simplified Chinese)")
                End If
            Catch ew As Exception
            End Try

            Try
                keyd = key.OpenSubKey("Software\Autodesk\AutoCAD\R20.0\ACAD-E001:409\MiniDump", False)
                Dim lujin As String
                If Not IsNothing(keyd.GetValue("SendAppPath")) Then
                    lujin = CStr(keyd.GetValue("SendAppPath"))
                    If Strings.Right(lujin, 1) = "\" Then
                        lujin = lujin & "acad.exe"
                    Else
                        lujin = lujin & "\"
                        lujin = lujin & "acad.exe"
                    End If
                    FileList(qdzc) = lujin
                    qdzc = qdzc + 1
                    Me.cbleixing.Items.Add("AutoCAD 2015-英文版(English)")
                End If
            Catch ew As Exception
            End Try

            Try
                keyd = key.OpenSubKey("Software\Autodesk\AutoCAD\R20.1\ACAD-F001:804\MiniDump", False)
                Dim lujin As String
                If Not IsNothing(keyd.GetValue("SendAppPath")) Then
                    lujin = CStr(keyd.GetValue("SendAppPath"))
                    If Strings.Right(lujin, 1) = "\" Then
                        lujin = lujin & "acad.exe"
                    Else
                        lujin = lujin & "\"
                        lujin = lujin & "acad.exe"
                    End If
                    FileList(qdzc) = lujin
                    qdzc = qdzc + 1
                    Me.cbleixing.Items.Add("AutoCAD 2016-简体中文(Simplified Chinese)")
                End If
            Catch ew As Exception
            End Try

            Try
                keyd = key.OpenSubKey("Software\Autodesk\AutoCAD\R20.1\ACAD-F001:409\MiniDump", False)
                Dim lujin As String
                If Not IsNothing(keyd.GetValue("SendAppPath")) Then
                    lujin = CStr(keyd.GetValue("SendAppPath"))
                    If Strings.Right(lujin, 1) = "\" Then
                        lujin = lujin & "acad.exe"
                    Else
                        lujin = lujin & "\"
                        lujin = lujin & "acad.exe"
                    End If
                    FileList(qdzc) = lujin
                    qdzc = qdzc + 1
                    Me.cbleixing.Items.Add("AutoCAD 2016-英文版(English)")
                End If
            Catch ew As Exception
            End Try

            Try
                keyd = key.OpenSubKey("Software\Autodesk\AutoCAD\R21.0\ACAD-0001:804\MiniDump", False)
                Dim lujin As String
                If Not IsNothing(keyd.GetValue("SendAppPath")) Then
                    lujin = CStr(keyd.GetValue("SendAppPath"))
                    If Strings.Right(lujin, 1) = "\" Then
                        lujin = lujin & "acad.exe"
                    Else
                        lujin = lujin & "\"
                        lujin = lujin & "acad.exe"
                    End If
                    FileList(qdzc) = lujin
                    qdzc = qdzc + 1
                    Me.cbleixing.Items.Add("AutoCAD 2017-简体中文(Simplified Chinese)")
                End If
            Catch ew As Exception
            End Try

            Try
                keyd = key.OpenSubKey("Software\Autodesk\AutoCAD\R21.0\ACAD-0001:409\MiniDump", False)
                Dim lujin As String
                If Not IsNothing(keyd.GetValue("SendAppPath")) Then
                    lujin = CStr(keyd.GetValue("SendAppPath"))
                    If Strings.Right(lujin, 1) = "\" Then
                        lujin = lujin & "acad.exe"
                    Else
                        lujin = lujin & "\"
                        lujin = lujin & "acad.exe"
                    End If
                    FileList(qdzc) = lujin
                    qdzc = qdzc + 1
                    Me.cbleixing.Items.Add("AutoCAD 2017-英文版(English)")
                End If
            Catch ew As Exception
            End Try

            Try
                keyd = key.OpenSubKey("Software\Autodesk\AutoCAD\R22.0\ACAD-1001:804\MiniDump", False)
                Dim lujin As String
                If Not IsNothing(keyd.GetValue("SendAppPath")) Then
                    lujin = CStr(keyd.GetValue("SendAppPath"))
                    If Strings.Right(lujin, 1) = "\" Then
                        lujin = lujin & "acad.exe"
                    Else
                        lujin = lujin & "\"
                        lujin = lujin & "acad.exe"
                    End If
                    FileList(qdzc) = lujin
                    qdzc = qdzc + 1
                    Me.cbleixing.Items.Add("AutoCAD 2018-简体中文(Simplified Chinese)")
                End If
            Catch ew As Exception
            End Try

            Try
                keyd = key.OpenSubKey("Software\Autodesk\AutoCAD\R22.0\ACAD-1001:409\MiniDump", False)
                Dim lujin As String
                If Not IsNothing(keyd.GetValue("SendAppPath")) Then
                    lujin = CStr(keyd.GetValue("SendAppPath"))
                    If Strings.Right(lujin, 1) = "\" Then
                        lujin = lujin & "acad.exe"
                    Else
                        lujin = lujin & "\"
                        lujin = lujin & "acad.exe"
                    End If
                    FileList(qdzc) = lujin
                    qdzc = qdzc + 1
                    Me.cbleixing.Items.Add("AutoCAD 2018-英文版(English)")
                End If
            Catch ew As Exception
            End Try

            Try
                keyd = key.OpenSubKey("Software\Autodesk\AutoCAD\R23.0\ACAD-2001:804\MiniDump", False)
                Dim lujin As String
                If Not IsNothing(keyd.GetValue("SendAppPath")) Then
                    lujin = CStr(keyd.GetValue("SendAppPath"))
                    If Strings.Right(lujin, 1) = "\" Then
                        lujin = lujin & "acad.exe"
                    Else
                        lujin = lujin & "\"
                        lujin = lujin & "acad.exe"
                    End If
                    FileList(qdzc) = lujin
                    qdzc = qdzc + 1
                    Me.cbleixing.Items.Add("AutoCAD 2019-中文版(Simplified Chinese)")
                End If
            Catch ew As Exception
            End Try

            Try
                keyd = key.OpenSubKey("Software\Autodesk\AutoCAD\R23.0\ACAD-2001:409\MiniDump", False)
                Dim lujin As String
                If Not IsNothing(keyd.GetValue("SendAppPath")) Then
                    lujin = CStr(keyd.GetValue("SendAppPath"))
                    If Strings.Right(lujin, 1) = "\" Then
                        lujin = lujin & "acad.exe"
                    Else
                        lujin = lujin & "\"
                        lujin = lujin & "acad.exe"
                    End If
                    FileList(qdzc) = lujin
                    qdzc = qdzc + 1
                    Me.cbleixing.Items.Add("AutoCAD 2019-英文版(English)")
                End If
            Catch ew As Exception
            End Try

            Try
                keyd = key.OpenSubKey("Software\Autodesk\AutoCAD\R23.1\ACAD-3001:804\MiniDump", False)
                Dim lujin As String
                If Not IsNothing(keyd.GetValue("SendAppPath")) Then
                    lujin = CStr(keyd.GetValue("SendAppPath"))
                    If Strings.Right(lujin, 1) = "\" Then
                        lujin = lujin & "acad.exe"
                    Else
                        lujin = lujin & "\"
                        lujin = lujin & "acad.exe"
                    End If
                    FileList(qdzc) = lujin
                    qdzc = qdzc + 1
                    Me.cbleixing.Items.Add("AutoCAD 2020-中文版(Simplified Chinese)")
                End If
            Catch ew As Exception
            End Try

            Try
                ' This is the last probe; once it finishes, qdzc equals the number of entries in
                ' cbleixing.
                keyd = key.OpenSubKey("Software\Autodesk\AutoCAD\R23.1\ACAD-3001:409\MiniDump", False)
                Dim lujin As String
                If Not IsNothing(keyd.GetValue("SendAppPath")) Then
                    lujin = CStr(keyd.GetValue("SendAppPath"))
                    If Strings.Right(lujin, 1) = "\" Then
                        lujin = lujin & "acad.exe"
                    Else
                        lujin = lujin & "\"
                        lujin = lujin & "acad.exe"
                    End If
                    FileList(qdzc) = lujin
                    qdzc = qdzc + 1
                    Me.cbleixing.Items.Add("AutoCAD 2020-英文版(English)")
                End If
            Catch ew As Exception
            End Try

            ' Reached only when every probe was skipped, in which case qdzc is still 0 and
            ' FileList holds no path from this load.
            If 0 = Me.cbleixing.Items.Count Then
                MsgBox("没有检测到Autocad2013~2022版本，请检查机器是否安装该软件！")

                Me.Hide()
                Me.Close()

            Else
                ' Index 0 is the first install in probe order, so the oldest release found is
                ' preselected, with Simplified Chinese before English when both exist for it.
                Me.cbleixing.SelectedIndex = 0
            End If

        Catch e1 As System.Exception
            ' Failures inside the registry probes never reach here, because each probe has its own
            ' empty Catch. Only failures from the steps before the probes, such as a missing file
            ' or element, end up in this message.
            MsgBox(e1.Message)
        End Try

    End Sub
End Class
