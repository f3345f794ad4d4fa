' Saves the appearance and layout properties of a form and its nested controls to an XML file, and
' later applies them back. SaveProperties builds one ControlInfo for the form, then AddControls
' walks the control tree depth-first, adding an entry for each control not excluded, and Serialize
' writes the whole list. RestoreProperties reads the list back with Deserialize and applies each
' entry either to the form or to a control found by GetControl's recursive name search. The two
' public routines share lstCtlInfo, and AddControls also reads lstExceptControls, so it only works
' after SaveProperties has set both. Each property copy has its own empty Try, so one property
' that throws does not stop the rest.
Imports System.Xml
Imports System.Xml.Serialization
Imports System.IO

Public Class ControlManager

    ''' <summary>
    ''' Filled by SaveProperties or loaded by RestoreProperties. It is Nothing before either runs
    ''' and again after Dispose.
    ''' </summary>
    Public lstCtlInfo As List(Of ControlInfo) = Nothing

    ''' <summary>
    ''' Set by SaveProperties for AddControls to consult. Because AddControls only recurses into
    ''' included controls, excluding a container also leaves out all of its children.
    ''' </summary>
    Public lstExceptControls As List(Of Control) = Nothing

    ''' <summary>
    ''' With an empty FilePath, the file is named after the form in the current user's application
    ''' data folder; a form named "MainForm" gives "MainForm.config" there. The form's entry is
    ''' first in the list, followed by its controls in depth-first order. ExceptControls must not be
    ''' Nothing, because AddControls calls Contains on it.
    ''' </summary>
    Public Sub SaveProperties(ByRef Form As Form, ExceptControls As List(Of Control), Optional FilePath As String = "")

        lstCtlInfo = New List(Of ControlInfo)()
        lstExceptControls = ExceptControls

        Dim ConfigFilePath As String = ""

        If (FilePath.Length = 0) Then
            ConfigFilePath = Path.Combine(My.Computer.FileSystem.SpecialDirectories.CurrentUserApplicationData, Form.Name & ".config")
        Else
            ConfigFilePath = FilePath
        End If

        ' The form entry leaves out Anchor, Dock, Margin and TabIndex, which the control entries
        ' carry.
        Dim FormInfo As New ControlInfo
        With FormInfo
            .Name = Form.Name
            Try
                .BackColor = Form.BackColor
            Catch
            End Try

            Try
                .Font = Form.Font
            Catch
            End Try

            Try
                .ForeColor = Form.ForeColor
            Catch
            End Try

            Try
                .Location = Form.Location
            Catch
            End Try

            Try
                .MaximumSize = Form.MaximumSize
            Catch
            End Try

            Try
                .MinimumSize = Form.MinimumSize
            Catch
            End Try

            Try
                .Padding = Form.Padding
            Catch
            End Try

            Try
                .Size = Form.Size
            Catch
            End Try

            Try
                .Text = Form.Text
            Catch
            End Try
        End With

        lstCtlInfo.Add(FormInfo)

        ' Relies on lstCtlInfo and lstExceptControls having just been set above.
        AddControls(Form)

        ' XmlWriter.Create with a path replaces any existing file there.
        Serialize(Of List(Of ControlInfo))(lstCtlInfo, ConfigFilePath)

    End Sub

    ''' <summary>
    ''' The default path is built the same way as in SaveProperties, so a save and a restore that
    ''' both omit FilePath use the same file.
    ''' </summary>
    Public Sub RestoreProperties(ByRef Form As Form, Optional FilePath As String = "")
        Dim ConfigFilePath As String = ""

        If (FilePath.Length = 0) Then
            ConfigFilePath = Path.Combine(My.Computer.FileSystem.SpecialDirectories.CurrentUserApplicationData, Form.Name & ".config")
        Else
            ConfigFilePath = FilePath
        End If

        ' With no file, the form is left as it is and lstCtlInfo keeps its previous value.
        If (My.Computer.FileSystem.FileExists(ConfigFilePath) = True) Then
            lstCtlInfo = Deserialize(Of List(Of ControlInfo))(ConfigFilePath)
            ' A file of another kind gives Nothing and, like a missing file, changes nothing.
            If (lstCtlInfo Is Nothing) Then Exit Sub

            ' Entries are matched by name. Any entry whose name equals the form's name, including
            ' a control with that name, is applied to the form.
            For Each Item In lstCtlInfo
                If (Item.Name = Form.Name) Then
                    With Form
                        Try
                            .BackColor = Item.BackColor
                        Catch
                        End Try

                        Try
                            .Font = Item.Font
                        Catch
                        End Try

                        Try
                            .ForeColor = Item.ForeColor
                        Catch
                        End Try

                        Try
                            .Location = Item.Location
                        Catch
                        End Try

                        Try
                            .MaximumSize = Item.MaximumSize
                        Catch
                        End Try

                        Try
                            .MinimumSize = Item.MinimumSize
                        Catch
                        End Try

                        Try
                            .Padding = Item.Padding
                        Catch
                        End Try

                        Try
                            .Size = Item.Size
                        Catch
                        End Try

                        Try
                            .Text = Item.Text
                        Catch
                        End Try
                    End With
                Else
                    ' Entries whose control no longer exists, such as after a rename, get Nothing
                    ' here and are skipped. If two controls share a name, every matching entry
                    ' goes to the first one GetControl finds.
                    Dim Control As Control = GetControl(Form, Item.Name)
                    If (Not (Control Is Nothing)) Then
                        With Control
                            Try
                                .Anchor = Item.Anchor
                            Catch
                            End Try

                            Try
                                .BackColor = Item.BackColor
                            Catch
                            End Try

                            Try
                                .Dock = Item.Dock
                            Catch
                            End Try

                            Try
                                .Font = Item.Font
                            Catch
                            End Try

                            Try
                                .ForeColor = Item.ForeColor
                            Catch
                            End Try

                            Try
                                .Location = Item.Location
                            Catch
                            End Try

                            Try
                                .Margin = Item.Margin
                            Catch
                            End Try

                            Try
                                .MaximumSize = Item.MaximumSize
                            Catch
                            End Try

                            Try
                                .MinimumSize = Item.MinimumSize
                            Catch
                            End Try

                            Try
                                .Padding = Item.Padding
                            Catch
                            End Try

                            Try
                                .Size = Item.Size
                            Catch
                            End Try

                            Try
                                .TabIndex = Item.TabIndex
                            Catch
                            End Try

                            Try
                                .Text = Item.Text
                            Catch
                            End Try
                        End With
                    End If
                End If

            Next
        End If

    End Sub

    ''' <summary>
    ''' Only empties the list. After this, SaveProperties and RestoreProperties can still be called,
    ''' since they replace lstCtlInfo.
    ''' </summary>
    Public Sub Dispose()
        If (Not (lstCtlInfo Is Nothing)) Then
            lstCtlInfo.Clear()
            lstCtlInfo = Nothing
        End If
    End Sub

    ''' <summary>
    ''' ctlContainer is typed Object, so the Controls access is late-bound and needs Option Strict
    ''' Off. Both a Form and any Control fit here.
    ''' </summary>
    Private Sub AddControls(ctlContainer As Object)

        For Each ctl As Control In ctlContainer.Controls

            If (Not (lstExceptControls.Contains(ctl))) Then
                Dim ctlInfo As New ControlInfo
                With ctlInfo
                    .Name = ctl.Name
                    Try
                        .Anchor = ctl.Anchor
                    Catch
                    End Try

                    Try
                        .BackColor = ctl.BackColor
                    Catch
                    End Try

                    Try
                        .Dock = ctl.Dock
                    Catch
                    End Try

                    Try
                        .Font = ctl.Font
                    Catch
                    End Try

                    Try
                        .ForeColor = ctl.ForeColor
                    Catch
                    End Try

                    Try
                        .Location = ctl.Location
                    Catch
                    End Try

                    Try
                        .Margin = ctl.Margin
                    Catch
                    End Try

                    Try
                        .MaximumSize = ctl.MaximumSize
                    Catch
                    End Try

                    Try
                        .MinimumSize = ctl.MinimumSize
                    Catch
                    End Try

                    Try
                        .Padding = ctl.Padding
                    Catch
                    End Try

                    Try
                        .Size = ctl.Size
                    Catch
                    End Try

                    Try
                        .TabIndex = ctl.TabIndex
                    Catch
                    End Try

                    Try
                        .Text = ctl.Text
                    Catch
                    End Try
                End With

                ' The entry is added before the recursion, so a container is always listed ahead
                ' of its children.
                lstCtlInfo.Add(ctlInfo)

                ' Only included controls are descended into, so the children of an excluded
                ' control are never listed.
                If (ctl.Controls.Count > 0) Then
                    AddControls(ctl)
                End If
            End If

        Next
    End Sub

    ''' <summary>
    ''' Searches depth-first and returns the first control with the given name, or Nothing if there
    ''' is none. A child of an earlier sibling is found before a later sibling with the same name.
    ''' </summary>
    Private Function GetControl(ctlContainer As Object, ControlName As String) As Control
        Dim Control As Control = Nothing

        For Each ctl As Control In ctlContainer.Controls
            If (ctl.Name = ControlName) Then
                Control = ctl
            Else
                If (ctl.Controls.Count > 0) Then
                    ' The recursive result may be Nothing, in which case the loop carries on with
                    ' the next sibling.
                    Control = GetControl(ctl, ControlName)
                End If

            End If

            If (Not (Control Is Nothing)) Then
                Exit For
            End If
        Next

        Return Control
    End Function

    ''' <summary>
    ''' Serializes an object.
    ''' </summary>
    Private Sub Serialize(Of T)(objToSave As T, FilePath As String)
        ' The serializer is built for the generic type, here List(Of ControlInfo). CloseOutput
        ' makes closing the writer also close the file it opened.
        Dim writer As XmlSerializer = New XmlSerializer(GetType(T))
        Dim settings As New XmlWriterSettings()
        With settings
            .Indent = True
            .CloseOutput = True
        End With
        ' The Using block disposes the writer even if Serialize throws, so the file is not left
        ' open.
        Using output As XmlWriter = XmlWriter.Create(FilePath, settings)
            writer.Serialize(output, objToSave)
            With output
                .Flush()
                .Close()
            End With
        End Using
    End Sub

    ''' <summary>
    ''' Deserializes an xml file into an object list
    ''' </summary>
    Private Function Deserialize(Of T)(FilePath As String) As T
        Dim reader As XmlSerializer = New XmlSerializer(GetType(T))

        ' FileMode.Open throws if the file has disappeared since RestoreProperties checked that it
        ' exists.
        Using strmFile As New FileStream(FilePath, FileMode.Open)
            Dim xmlRdr = New XmlTextReader(strmFile)
            ' With no resolver, external entities or DTDs referenced in the file are not fetched.
            xmlRdr.XmlResolver = Nothing

            ' CanDeserialize checks whether the root element matches the root that the serializer
            ' for T expects; a different root gives Nothing rather than an exception.
            If (reader.CanDeserialize(xmlRdr)) Then
                ' A matching root with malformed content still throws here, and RestoreProperties
                ' does not catch it.
                Dim returnValue = DirectCast(reader.Deserialize(xmlRdr), T)
                xmlRdr.Close()
                Return returnValue
            Else
                xmlRdr.Close()
                Return Nothing
            End If
        End Using
    End Function

End Class
