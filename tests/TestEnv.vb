' Helpers shared by the tests: a private data folder, PDFs made with PDFsharp, access to private
' members, and answering the modal dialogs and message boxes a handler opens.
Imports System.Reflection
Imports PdfSharp.Drawing
Imports PdfSharp.Pdf

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Public Module TestEnv
    Private Const Flags As BindingFlags = BindingFlags.Instance Or BindingFlags.Static Or BindingFlags.Public Or BindingFlags.NonPublic
    Public ReadOnly Dir As String = Path.Combine(Path.GetTempPath(), "pca-tests-" & Guid.NewGuid().ToString("N"))
    Public ReadOnly Messages As New List(Of String)
    Private _ready As Boolean = False

    ''' <summary>The program's per-user folder goes under Dir; message boxes are closed and kept.</summary>
    Public Sub Init()
        Messages.Clear()
        If _ready Then Return
        _ready = True
        Environment.SetEnvironmentVariable("XDG_DATA_HOME", Path.Combine(Dir, "data"))
        Directory.CreateDirectory(Path.Combine(Dir, "data"))
        Dim tm As New Timer With {.Interval = 50}
        AddHandler tm.Tick, Sub()
                                For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
                                    If f.GetType().Name = "MessageBoxForm" AndAlso f.Visible Then
                                        Messages.Add(CStr(Priv(f, "msgbox_text")))
                                        f.Close()
                                    End If
                                Next
                            End Sub
        tm.Start()
    End Sub

    Public Function DataFile(name As String) As String
        Return Path.Combine(Dir, "data", "zennetrotoolsPDFChocottoAddition", name)
    End Function

    ''' <summary>A PDF with one page for each {width, height, rotate} in points, optionally protected.</summary>
    Public Function MakePdf(name As String, userPass As String, ParamArray pages()() As Integer) As String
        Dim file As String = Path.Combine(Dir, name)
        Using doc As New PdfDocument()
            For Each p In pages
                Dim page As PdfPage = doc.AddPage()
                page.Width = PdfSharp.Drawing.XUnit.FromPoint(p(0))
                page.Height = PdfSharp.Drawing.XUnit.FromPoint(p(1))
                page.Rotate = p(2)
                Using gfx As XGraphics = XGraphics.FromPdfPage(page)
                    gfx.DrawRectangle(New XPen(XColors.Blue, 10), 20, 20, p(0) - 40, p(1) - 40)
                End Using
            Next
            If userPass IsNot Nothing Then doc.SecuritySettings.UserPassword = userPass
            doc.Save(file)
        End Using
        Return file
    End Function

    Public Function Priv(obj As Object, name As String) As Object
        Dim t As Type = If(TypeOf obj Is Type, DirectCast(obj, Type), obj.GetType())
        Do While t IsNot Nothing
            Dim f As FieldInfo = t.GetField(name, Flags)
            If f IsNot Nothing Then Return f.GetValue(obj)
            Dim p As PropertyInfo = t.GetProperty(name, Flags)
            If p IsNot Nothing Then Return p.GetValue(obj)
            t = t.BaseType
        Loop
        Throw New MissingMemberException(name)
    End Function

    Public Sub SetPriv(obj As Object, name As String, value As Object)
        Dim f As FieldInfo = obj.GetType().GetField(name, Flags)
        If f IsNot Nothing Then f.SetValue(obj, value) Else obj.GetType().GetProperty(name, Flags).SetValue(obj, value)
    End Sub

    ''' <summary>Calls a private method, as its event or caller would.</summary>
    Public Function Run(obj As Object, name As String, ParamArray args() As Object) As Object
        Try
            Return obj.GetType().GetMethod(name, Flags).Invoke(obj, args)
        Catch ex As TargetInvocationException
            Runtime.ExceptionServices.ExceptionDispatchInfo.Capture(ex.InnerException).Throw()
            Return Nothing
        End Try
    End Function

    ''' <summary>When a form of that type is next shown (modal), act on it from inside its loop.</summary>
    Public Sub Answer(typeName As String, act As Action(Of Form))
        Dim tm As New Timer With {.Interval = 50}
        AddHandler tm.Tick, Sub()
                                For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
                                    If f.GetType().Name = typeName AndAlso f.Visible Then
                                        tm.Stop()
                                        act(f)
                                        Return
                                    End If
                                Next
                            End Sub
        tm.Start()
    End Sub

    ''' <summary>Answers the next open or save file dialog with a file name.</summary>
    Public Sub AnswerFile(fileName As String)
        Answer("DialogForm", Sub(f)
                                 Dim dlg As Object = Priv(f, "owner")
                                 CType(Priv(dlg, "fileNameComboBox"), ComboBox).Text = fileName
                                 CType(Priv(dlg, "openSaveButton"), Button).PerformClick()
                             End Sub)
    End Sub

    Public Sub Click(f As Form, button As String)
        CType(Priv(f, button), Button).PerformClick()
    End Sub

    ''' <summary>Processes pending events for a while, so timers and paints run.</summary>
    Public Sub Pump(Optional ms As Integer = 200)
        Dim until As Date = Date.Now.AddMilliseconds(ms)
        Do While Date.Now < until
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        Loop
    End Sub

    Public Function Mouse(x As Integer, y As Integer, Optional button As MouseButtons = MouseButtons.Left) As MouseEventArgs
        Return New MouseEventArgs(button, 1, x, y, 0)
    End Function
End Module
