Imports System.IO
Imports System.Xml
Imports Microsoft.VisualBasic.FileIO
Imports Xunit

' Windows Forms controls are created on one thread at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Public Class ControlManagerTests

    ''' <summary>
    ''' xUnit builds a new instance for each test, so each test gets its own file name under the
    ''' temp folder and tests do not read each other's files.
    ''' </summary>
    Private ReadOnly FilePath As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString() & ".config")

    ' A form with a top-level text box, a panel holding a nested text box, and a panel to exclude
    ' that holds a button.
    Private Function NewForm(ByRef Inner As TextBox, ByRef Excluded As Panel) As Form
        ' Every value here differs from what Change sets, so a restore that missed any property
        ' would fail the comparison.
        Dim Form As New Form With {.Name = "TestForm", .Text = "saved form", .Location = New Point(40, 50), .Size = New Size(420, 330),
                                   .Font = New Font(FontFamily.GenericSerif, 12, FontStyle.Bold), .BackColor = Color.FromArgb(10, 20, 30),
                                   .ForeColor = SystemColors.GrayText, .Padding = New Padding(4)}
        Dim Outer As New Panel With {.Name = "pnlOuter", .Size = New Size(300, 200)}
        ' The alpha of 200 in ForeColor checks that transparency survives the colour's text form
        ' in the file.
        Inner = New TextBox With {.Name = "txtInner", .Text = "saved text", .Location = New Point(7, 8), .Size = New Size(120, 40),
                                  .Font = New Font(FontFamily.GenericMonospace, 9, FontStyle.Italic), .BackColor = Color.Red,
                                  .ForeColor = Color.FromArgb(200, 1, 2, 3), .Anchor = AnchorStyles.Bottom Or AnchorStyles.Right,
                                  .Margin = New Padding(1, 2, 3, 4), .Padding = New Padding(5), .TabIndex = 3}
        Excluded = New Panel With {.Name = "pnlExcluded"}
        Outer.Controls.Add(Inner)
        Excluded.Controls.Add(New Button With {.Name = "btnExcluded"})
        Form.Controls.AddRange({New TextBox With {.Name = "txtTop"}, Outer, Excluded})
        Return Form
    End Function

    ''' <summary>
    ''' Joining all the checked properties into one string lets one Assert.Equal compare the whole
    ''' state; the font's style is added separately so Bold and Italic are compared explicitly.
    ''' </summary>
    Private Function Describe(ctl As Control) As String
        Return String.Join("|", ctl.Text, ctl.Location, ctl.Size, ctl.Font, ctl.Font.Style, ctl.BackColor, ctl.ForeColor,
                           ctl.Anchor, ctl.Dock, ctl.Margin, ctl.Padding, ctl.TabIndex)
    End Function

    Private Sub Change(Form As Form, Inner As TextBox)
        ' Only the form and the nested text box are changed, because those are the two whose
        ' restored state is compared.
        For Each ctl As Control In {Form, Inner}
            ctl.Text = "changed"
            ctl.Location = New Point(1, 1)
            ctl.Size = New Size(350, 250)
            ctl.Font = New Font(FontFamily.GenericSansSerif, 20)
            ctl.BackColor = Color.Blue
            ctl.ForeColor = Color.Green
            ctl.Padding = New Padding(0)
        Next
        ' Dock, Margin and TabIndex are changed only on the text box, so only its values show
        ' whether these are restored.
        Inner.Dock = DockStyle.Fill
        Inner.Margin = New Padding(9)
        Inner.TabIndex = 0
    End Sub

    <Fact>
    Public Sub SavedFileBringsBackTheFormAndNestedControl()
        Dim Inner As TextBox = Nothing, Excluded As Panel = Nothing
        Using Form = NewForm(Inner, Excluded)
            Dim Saved = Describe(Form) & Describe(Inner)
            Dim Manager As New ControlManager
            ' The file must list the form first, then its controls in the order they were added,
            ' with a panel's children after the panel; the excluded panel and its button must not
            ' appear.
            Manager.SaveProperties(Form, New List(Of Control) From {Excluded}, FilePath)

            Dim Doc As New XmlDocument
            Doc.Load(FilePath)
            ' The names are read straight from the XML so the test checks what was written, not
            ' only what comes back on restore.
            Dim Names = Doc.SelectNodes("/ArrayOfControlInfo/ControlInfo/Name").Cast(Of XmlNode).Select(Function(n) n.InnerText)
            Assert.Equal({"TestForm", "txtTop", "pnlOuter", "txtInner"}, Names)

            Change(Form, Inner)
            Manager.RestoreProperties(Form, FilePath)
            Assert.Equal(Saved, Describe(Form) & Describe(Inner))
        End Using
        File.Delete(FilePath)
    End Sub

    <Fact>
    Public Sub WithoutFilePathTheFileIsNamedAfterTheFormInApplicationData()
        Dim Inner As TextBox = Nothing, Excluded As Panel = Nothing
        Using Form = NewForm(Inner, Excluded)
            ' With no path given, the file is expected in the user's application data folder,
            ' named from the form's Name plus ".config".
            Dim DefaultPath = Path.Combine(SpecialDirectories.CurrentUserApplicationData, "TestForm.config")
            Dim Manager As New ControlManager
            Manager.SaveProperties(Form, New List(Of Control))
            Assert.True(File.Exists(DefaultPath))

            Inner.Text = "changed"
            Manager.RestoreProperties(Form)
            Assert.Equal("saved text", Inner.Text)
            File.Delete(DefaultPath)
        End Using
    End Sub

    <Fact>
    Public Sub RestoreSkipsWhatIsMissingAndDisposeKeepsTheInstanceUsable()
        Dim Inner As TextBox = Nothing, Excluded As Panel = Nothing
        Using Form = NewForm(Inner, Excluded)
            Dim Manager As New ControlManager
            Manager.SaveProperties(Form, New List(Of Control), FilePath)
            Manager.Dispose()
            ' After Dispose the held list must be Nothing, yet the same instance is still used
            ' below to restore from the file.
            Assert.Null(Manager.lstCtlInfo)

            ' With no file the form stays as it is.
            Inner.Text = "changed"
            ' The path points to a file that does not exist, so the restore has nothing to read.
            Manager.RestoreProperties(Form, FilePath & ".missing")
            Assert.Equal("changed", Inner.Text)

            ' A saved control that no longer exists is skipped; the others are still restored.
            Form.Controls.RemoveByKey("txtTop")
            Manager.RestoreProperties(Form, FilePath)
            Assert.Equal("saved text", Inner.Text)
        End Using
        File.Delete(FilePath)
    End Sub

End Class
