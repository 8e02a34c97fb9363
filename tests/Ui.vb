Imports System.Reflection
Imports teszt_vb

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>Drives the program's windows as a user does: opens them, clicks, answers message boxes.</summary>
Module Ui
    ''' <summary>The texts of the message boxes that the last Click closed.</summary>
    Public Messages As New List(Of String)

    Public Function OpenMain() As Main
        Dim m As New Main()
        m.Show()
        Application.DoEvents()
        Return m
    End Function

    ''' <summary>The file that the next file dialog is answered with.</summary>
    Public FileToPick As String

    ''' <summary>Clicks the button; every message box it opens is read and closed, a file dialog gets FileToPick.</summary>
    Public Sub Click(ByVal form As Form, ByVal button As String)
        Messages.Clear()
        Dim timer As New Timer With {.Interval = 100}
        AddHandler timer.Tick, Sub()
                                   For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
                                       If f.GetType().Name = "DialogForm" AndAlso FileToPick IsNot Nothing Then
                                           Dim controls = f.Controls.Cast(Of Control)()
                                           controls.OfType(Of ComboBox)().First(Function(x) x.DropDownStyle = ComboBoxStyle.DropDown).Text = FileToPick
                                           controls.OfType(Of Button)().First(Function(x) x.Text = "Open" OrElse x.Text = "Save").PerformClick()
                                       End If
                                       If f.GetType().Name = "MessageBoxForm" Then
                                           Messages.Add(CStr(f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f)))
                                           f.Close()
                                       End If
                                   Next
                               End Sub
        timer.Start()
        Dim b As Button = Ctl(Of Button)(form, button)
        Dim c As Control = b
        While c IsNot Nothing
            If TypeOf c Is TabPage Then CType(c.Parent, TabControl).SelectedTab = CType(c, TabPage)
            c = c.Parent
        End While
        b.PerformClick()
        timer.Stop()
        Application.DoEvents()
    End Sub

    ''' <summary>A control of a window by its name, also one the designer declared Private.</summary>
    Public Function Ctl(Of T)(ByVal form As Form, ByVal name As String) As T
        Return CType(form.GetType().GetProperty(name, BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance).GetValue(form), T)
    End Function

    ''' <summary>The values of a grid bound to one-string items.</summary>
    Public Function GridValues(ByVal grid As DataGridView) As String()
        Return CType(grid.DataSource, OnlineSzamla.CStringItem()).Select(Function(i) i.Value).ToArray()
    End Function

    ''' <summary>Changes settings ("Name=value") for the action and puts them back after.</summary>
    Public Sub WithSettings(ByVal action As Action, ByVal ParamArray pairs As String())
        Dim s As OnlineSzamla.AppSettings = teszt_vb.My.Settings.OnlineSzamlaSettings
        Dim saved As String = OnlineSzamla.Utils.ToXml(s)
        For Each pair As String In pairs
            Dim p As PropertyInfo = s.GetType().GetProperty(pair.Split("="c)(0))
            p.SetValue(s, Convert.ChangeType(pair.Substring(pair.IndexOf("="c) + 1), p.PropertyType))
        Next
        OnlineSzamla.Utils.Initparams()
        Try
            action()
        Finally
            Dim old As OnlineSzamla.AppSettings = OnlineSzamla.Utils.FromXml(Of OnlineSzamla.AppSettings)(saved)
            For Each p As PropertyInfo In s.GetType().GetProperties().Where(Function(x) x.CanWrite)
                p.SetValue(s, p.GetValue(old))
            Next
            OnlineSzamla.Utils.Initparams()
        End Try
    End Sub
End Module
