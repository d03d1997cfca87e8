Imports System.Linq
Imports System.Reflection
Imports System.Windows.Forms

''' <summary>Driving 007's forms headless: their controls and handlers are Friend, its globals live in a Friend module.</summary>
Friend Module Soldarix007Ui

    Friend Function Find(ByVal f As Form, ByVal name As String) As Control
        Return f.Controls.Find(name, True).Single()
    End Function

    ''' <summary>A tap on a button or image: its Click handlers run.</summary>
    Friend Sub ClickOn(ByVal f As Form, ByVal name As String)
        GetType(Control).GetMethod("OnClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Find(f, name), New Object() {EventArgs.Empty})
    End Sub

    ''' <summary>Under Xvfb with no window manager Mono never activates a form, so its Activated
    ''' handlers are raised here as the window system would on showing it.</summary>
    Friend Sub BringForward(ByVal f As Form)
        GetType(Form).GetMethod("OnActivated", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(f, New Object() {EventArgs.Empty})
    End Sub

    ''' <summary>Runs the UI thread's messages until done() holds, for 15 s at most.</summary>
    Friend Sub WaitFor(ByVal done As Func(Of Boolean))
        Dim until As DateTime = DateTime.Now.AddSeconds(15)
        While Not done()
            Assert.True(DateTime.Now < until, "timed out")
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        End While
    End Sub

    Private Function GlobalField(ByVal name As String) As FieldInfo
        Return GetType(Soldarix.Technology.frmAdmin).Assembly.GetType("Soldarix.Technology.Globals").GetField(name, BindingFlags.Public Or BindingFlags.NonPublic Or BindingFlags.Static)
    End Function

    Friend Sub SetGlobal(ByVal name As String, ByVal value As Object)
        GlobalField(name).SetValue(Nothing, value)
    End Sub

    Friend Function GetGlobal(ByVal name As String) As Object
        Return GlobalField(name).GetValue(Nothing)
    End Function

    ''' <summary>007's default instance of a form (My.Forms, one set per thread).</summary>
    Friend Function Screen(ByVal name As String) As Form
        Dim forms As Object = GetType(Soldarix.Technology.frmAdmin).Assembly.GetType("Soldarix.Technology.My.MyProject").GetProperty("Forms", BindingFlags.NonPublic Or BindingFlags.Static).GetValue(Nothing)
        Return CType(forms.GetType().GetProperty(name).GetValue(forms), Form)
    End Function

    ''' <summary>Runs the UI thread's messages for a moment, letting the sensor's callbacks finish.</summary>
    Friend Sub Settle()
        Dim until As DateTime = DateTime.Now.AddMilliseconds(300)
        Do
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        Loop While DateTime.Now < until
    End Sub

    ''' <summary>Lays a finger on the sensor stand-in: the press file, naming an image in UPEK_FINGER_DIR, taken whole.</summary>
    Friend Sub Press(ByVal image As String)
        Dim dir As String = Environment.GetEnvironmentVariable("UPEK_FINGER_DIR")
        File.WriteAllText(Path.Combine(dir, "press.tmp"), image)
        File.Move(Path.Combine(dir, "press.tmp"), Path.Combine(dir, "press"))
    End Sub

    ''' <summary>The sample finger images, stubs/data/fingers, found up from the test's folder.</summary>
    Friend Function FingerData() As String
        Dim d As String = AppDomain.CurrentDomain.BaseDirectory
        While Not Directory.Exists(Path.Combine(d, "stubs/data/fingers"))
            d = Path.GetDirectoryName(d.TrimEnd("/"c))
        End While
        Return Path.Combine(d, "stubs/data/fingers")
    End Function

    ''' <summary>The ANSI template the matcher stand-in makes of an image in UPEK_FINGER_DIR, as frmFingerRegister stores it.</summary>
    Friend Function Template(ByVal image As String) As Byte()
        Using bmp As New Drawing.Bitmap(Path.Combine(Environment.GetEnvironmentVariable("UPEK_FINGER_DIR"), image))
            Return New Innovatrics.IEngine.Fingerprint(bmp).ExportTemplate(Innovatrics.IEngine.TemplateFormat.Ansi)
        End Using
    End Function

    ''' <summary>The rows a query gives on the program's own database (conn_sigsafe).</summary>
    Friend Function Rows(ByVal sql As String) As List(Of Object())
        Dim list As New List(Of Object())
        Using cn As New System.Data.SqlServerCe.SqlCeConnection(Soldarix.Technology.Code.Utilities.AppConfig.conn_sigsafe)
            cn.Open()
            Using rdr As System.Data.SqlServerCe.SqlCeDataReader = New System.Data.SqlServerCe.SqlCeCommand(sql, cn).ExecuteReader()
                While rdr.Read()
                    Dim values(rdr.FieldCount - 1) As Object
                    rdr.GetValues(values)
                    list.Add(values)
                End While
            End Using
        End Using
        Return list
    End Function

End Module
