Imports Microsoft.Win32

''' <summary>
''' Lays out a working folder as Jw_cad leaves it and shows Form1 there. Every message box that
''' opens meanwhile is answered and its text kept, since a modal box never closes by itself in CI.
''' </summary>
Friend Class Shown
    Public ReadOnly Folder As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
    Public ReadOnly Boxes As New List(Of String)
    Public Answer As DialogResult = DialogResult.OK
    Public Form As Form1

    Public Sub New(Optional temp As String = "hq" & vbCrLf & "hs 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1 1" & vbCrLf & "lg0" & vbCrLf & "ly0" & vbCrLf & "lc1" & vbCrLf & "lt1" & vbCrLf & "#" & vbCrLf & "ci 0 0 100" & vbCrLf,
                   Optional dat As String = "calterex    ver" & vbCrLf & "30" & vbCrLf & "5" & vbCrLf & "10" & vbCrLf & "" & vbCrLf & "False" & vbCrLf & "False" & vbCrLf & "False" & vbCrLf & "False" & vbCrLf,
                   Optional colours As Boolean = True)
        Directory.CreateDirectory(Folder)
        If temp IsNot Nothing Then File.WriteAllText(Path.Combine(Folder, "jwc_temp.txt"), temp)
        If dat IsNot Nothing Then File.WriteAllText(Path.Combine(Folder, "calterex.dat"), dat)
        Registry.CurrentUser.DeleteSubKeyTree("Software\Jw_cad", False)
        If colours Then
            Using key = Registry.CurrentUser.CreateSubKey("Software\Jw_cad\Jw_win")
                For i = 1 To 8
                    key.SetValue("Color" & i, 0)
                Next
            End Using
        End If
        Environment.CurrentDirectory = Folder
        Working_Array.strWbuff.Clear()
        Working_Array.CL = New jwc_tenp_read
    End Sub

    ''' <summary>Runs act, answering every modal window it opens with Answer.</summary>
    Public Sub Run(act As Action)
        Dim timer As New Timer With {.Interval = 50}
        Dim answered As New List(Of Form)
        AddHandler timer.Tick, Sub()
                                   For Each open As Form In Application.OpenForms.Cast(Of Form).ToList()
                                       If open.Modal And Not answered.Contains(open) Then
                                           answered.Add(open)
                                           Dim text = open.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
                                           Boxes.Add(If(text Is Nothing, open.Text, CStr(text.GetValue(open))))
                                           open.DialogResult = Answer
                                       End If
                                   Next
                               End Sub
        timer.Start()
        Try
            act()
        Finally
            timer.Dispose()
        End Try
    End Sub

    ''' <summary>Shows Form1 in the folder.</summary>
    Public Function Show() As Form1
        Form = New Form1
        Run(Sub() Form.Show())
        Return Form
    End Function

    Public Function Box(name As String) As TextBox
        Return Form.Controls(name)
    End Function

    Public Function Check(name As String) As CheckBox
        Return Form.Controls(name)
    End Function

    Public Sub Click(name As String)
        Run(Sub() CType(Form.Controls(name), Button).PerformClick())
        ' Application.Exit leaves a quit message that would end the next test's message boxes.
        Application.DoEvents()
    End Sub

    Public Function Output() As String
        Dim file = Path.Combine(Folder, "temp.txt")
        Return If(IO.File.Exists(file), IO.File.ReadAllText(file), Nothing)
    End Function
End Class
