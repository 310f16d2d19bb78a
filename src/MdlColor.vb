''' <summary>
''' Applies a light or dark color scheme to Windows Forms and their nested controls, and gives text
''' boxes a highlight while they have focus. The public Light and Dark fields form pairs of colors.
''' SetMyFormColors reads DarkModus and picks one color from each pair. FindControlRecursive
''' flattens the form into a list, and SetMyFormColors walks that list, styling each control
''' according to its exact runtime type. The focus helpers always use the light colors, whatever
''' DarkModus holds, so a caller that installs them on Enter and Leave events gets the same
''' highlight in both modes.
''' </summary>
Public Module MdlColor
    ''' <summary>
    ''' Global switch read at the start of each SetMyFormColors call, defaulting to False (light).
    ''' Changing it does not recolor forms already shown; SetMyFormColors has to be called again for
    ''' each form.
    ''' </summary>
    Public DarkModus As Boolean
    ''' <summary>
    ''' Light palette. These are public, writable fields, so a caller can replace any of them before
    ''' calling SetMyFormColors or the focus helpers. The change then applies to every form styled
    ''' afterwards.
    ''' </summary>
    Public LightButtonBackcolor As Drawing.Color = Color.LightGray
    Public LightButtonBorderColor As Drawing.Color = Color.LightGray
    Public LightButtonForeColor As Drawing.Color = SystemColors.ControlText
    Public LightControlsBackColor As Drawing.Color = SystemColors.Control
    Public LightControlsForeColor As Drawing.Color = SystemColors.ControlText
    Public LightFormColor As Drawing.Color = SystemColors.Control

    Public LightHighLightTextBackColor As Drawing.Color = Color.AntiqueWhite
    Public LightHighLightTextForeColor As Drawing.Color = Color.Black
    Public LightIconColor As Drawing.Color = SystemColors.Control
    Public LightListView1BackColor As Drawing.Color = SystemColors.Control
    Public LightListView1ForeColor As Drawing.Color = SystemColors.WindowText
    Public LightTextBackColor As Drawing.Color = SystemColors.Window
    Public LightTextForeColor As Drawing.Color = SystemColors.WindowText

    ''' <summary>
    ''' Dark palette, partly seeded from MyRGBColors. Drawing.Color is a value type, so each field
    ''' keeps the value it had when the module initialized, and a later change to MyRGBColors does
    ''' not carry over here.
    ''' </summary>
    Public DarkButtonBackcolor As Drawing.Color = MyRGBColors.MyButtonColor
    Public DarkButtonBorderColor As Drawing.Color = MyRGBColors.DarkBlue
    Public DarkButtonForeColor As Drawing.Color = Color.White
    Public DarkControlsBackColor As Drawing.Color = MyRGBColors.Q7Gray
    Public DarkControlsForeColor As Drawing.Color = Color.White

    Public DarkFormColor As Drawing.Color = MyRGBColors.Q7Gray

    Public DarkHighLightTextBackColor As Drawing.Color = Color.AntiqueWhite
    Public DarkHighLightTextForeColor As Drawing.Color = Color.Black

    Public DarkIconColor As Drawing.Color = Color.DimGray
    Public DarkListView1BackColor As Drawing.Color = Color.White
    Public DarkListView1ForeColor As Drawing.Color = MyRGBColors.DarkBlue
    ''' <summary>
    ''' The dark text colors start out equal to the light ones, so text boxes, rich text boxes and
    ''' combo boxes keep the system window colors in both modes unless these fields are reassigned.
    ''' </summary>
    Public DarkTextBackColor As Drawing.Color = SystemColors.Window
    Public DarkTextForeColor As Drawing.Color = SystemColors.WindowText
    ''' <summary>
    ''' A structure that holds only shared color fields, with no instance data. Code reaches it by
    ''' type name, as in MyRGBColors.Q7Gray.
    ''' </summary>
    Public Structure MyRGBColors
        Public Shared Blue As Drawing.Color = Drawing.Color.FromArgb(0, 174, 219)
        Public Shared Brown As Drawing.Color = Drawing.Color.FromArgb(165, 81, 0)
        Public Shared Green As Drawing.Color = Drawing.Color.FromArgb(0, 177, 89)
        Public Shared Lime As Drawing.Color = Drawing.Color.FromArgb(142, 188, 0)
        Public Shared Margenta As Drawing.Color = Drawing.Color.FromArgb(255, 0, 148)
        Public Shared Orange As Drawing.Color = Drawing.Color.FromArgb(243, 119, 53)
        Public Shared Pink As Drawing.Color = Drawing.Color.FromArgb(213, 113, 189)
        Public Shared Purple As Drawing.Color = Drawing.Color.FromArgb(124, 65, 153)
        Public Shared Red As Drawing.Color = Drawing.Color.FromArgb(209, 17, 65)
        Public Shared Silver As Drawing.Color = Drawing.Color.FromArgb(85, 85, 85)
        Public Shared Teal As Drawing.Color = Drawing.Color.FromArgb(0, 170, 173)
        Public Shared Yellow As Drawing.Color = Drawing.Color.FromArgb(255, 196, 37)
        Public Shared LightBlue As Drawing.Color = Drawing.Color.FromArgb(23, 21, 32)
        Public Shared DarkBlue As Drawing.Color = Drawing.Color.FromArgb(11, 7, 17)
        Public Shared Q7Gray As Drawing.Color = Drawing.Color.FromArgb(52, 48, 58)
        ''' <summary>
        ''' The mouse-over and mouse-down background for flat Buttons and for the four navigation
        ''' IconButtons, in both light and dark mode.
        ''' </summary>
        Public Shared MouseHover As Drawing.Color = Drawing.Color.FromArgb(222, 19, 84)
        Public Shared MyButtonColor As Drawing.Color = Drawing.Color.FromArgb(10, 6, 15)
    End Structure

    ''' <summary>
    ''' Restores the plain light text colors when a TextBox loses focus, undoing ControlSetFocus. It
    ''' does not consult DarkModus.
    ''' </summary>
    Public Sub ControlLostFocus(ctl As TextBox)
        With ctl
            .ForeColor = LightTextForeColor
            .BackColor = LightTextBackColor
        End With
    End Sub

    ''' <summary>
    ''' Same as ControlLostFocus, for a RichTextBox.
    ''' </summary>
    Public Sub ControlLostFocusRTF(ctl As RichTextBox)
        With ctl
            .ForeColor = LightTextForeColor
            .BackColor = LightTextBackColor
        End With
    End Sub
    ''' <summary>
    ''' Highlights a TextBox on focus and selects all of its text. For example, with Text "abc" the
    ''' selection becomes start 0, length 3. An empty box gives length 0.
    ''' </summary>
    Public Sub ControlSetFocus(ctl As Windows.Forms.TextBox)
        With ctl
            .ForeColor = LightHighLightTextForeColor
            .BackColor = LightHighLightTextBackColor
            .SelectionStart = 0
            .SelectionLength = .Text.Length

        End With
    End Sub
    ''' <summary>
    ''' RichTextBox counterpart of ControlSetFocus. It only changes the colors and leaves the
    ''' selection as it is.
    ''' </summary>
    Public Sub ControlSetFocusRTF(ctl As RichTextBox)
        With ctl
            .ForeColor = LightHighLightTextForeColor
            .BackColor = LightHighLightTextBackColor

        End With
    End Sub
    ''' <summary>
    ''' Depth-first, pre-order walk: each control is appended before its children, so the first
    ''' entry is the parent passed in by the outermost call. The same list object is filled in place
    ''' and returned, so the recursive calls can ignore the return value.
    ''' </summary>
    Public Function FindControlRecursive(list As List(Of Control), parent As Control) As List(Of Control)
        ' A Nothing parent adds nothing and returns the list unchanged.
        If parent Is Nothing Then Return list
        list.Add(parent)
        For Each child As Control In parent.Controls
            FindControlRecursive(list, child)
        Next
        Return list
    End Function
    ''' <summary>
    ''' Styles a form and every nested control for the current DarkModus. MyExcludeControls is a
    ''' plain string searched by substring, and its empty default switches to the built-in exclusion
    ''' rule below.
    ''' </summary>
    Public Sub SetMyFormColors(Frm As System.Windows.Forms.Form, Optional MyExcludeControls As String = "")

        Dim Ctl As Control
        Dim cList As New List(Of Control)
        Dim MyExcludeIt As Boolean

        ' The form's own background follows the mode. The form also reaches the loop below as the
        ' first list entry, but its exact type matches none of the branches, so nothing else is
        ' applied to it.
        If DarkModus Then
            Frm.BackColor = DarkFormColor
        Else
            Frm.BackColor = LightFormColor
        End If
        ' Hidden in both modes.
        Frm.SizeGripStyle = SizeGripStyle.Hide

        ' cList is a new list on each call, so repeated calls do not pile up entries. Controls are
        ' compared by exact GetType, so a class derived from TextBox, Panel and so on matches no
        ' branch and keeps its own colors.
        For Each c In FindControlRecursive(cList, Frm)
            Ctl = c

            ' Two exclusion modes. With a list given, only names in the list are skipped. With no
            ' list, the ToolStripLabel name rule applies instead, so passing any list turns that
            ' rule off.
            If Len(MyExcludeControls) > 0 Then
                ' With a list given, a control is skipped when its name occurs anywhere inside
                ' that string, so "Label12" in the list also skips "Label1". The list has no
                ' separator rule of its own. A control without a name is never skipped.
                If Ctl.Name <> "" AndAlso InStr(MyExcludeControls, Ctl.Name) > 0 Then
                    MyExcludeIt = True
                Else
                    MyExcludeIt = False
                End If
            Else
                ' With no list, any control whose name contains "ToolStripLabel" is skipped. InStr
                ' is case sensitive here under the default Option Compare Binary.
                If InStr(Ctl.Name, "ToolStripLabel") > 0 Then
                    MyExcludeIt = True
                Else
                    MyExcludeIt = False
                End If
            End If
            ' MyExcludeIt is assigned on every path above, so a skip decision never carries over
            ' to the next control.
            If MyExcludeIt Then Continue For

            ' The four navigation buttons are matched by name before any type check. A control
            ' with one of these names that is not an IconButton takes no other branch of the
            ' ElseIf chain and is left unstyled.
            If Ctl.Name = "IconButtonFirst" Or Ctl.Name = "IconButtonPrevious" Or Ctl.Name = "IconButtonNext" Or Ctl.Name = "IconButtonLast" Then

                If Ctl.GetType Is GetType(FontAwesome.Sharp.IconButton) Then
                    With CType(Ctl, FontAwesome.Sharp.IconButton)
                        If DarkModus Then
                            .IconColor = DarkButtonForeColor
                            .BackColor = DarkButtonBackcolor
                            .ForeColor = DarkButtonForeColor
                            .FlatStyle = System.Windows.Forms.FlatStyle.Flat
                            .FlatAppearance.BorderSize = 0
                            ' Unlike the other IconButtons further down, these four get an opaque
                            ' background and a hover highlight.
                            .FlatAppearance.MouseDownBackColor = MyRGBColors.MouseHover
                            .FlatAppearance.MouseOverBackColor = MyRGBColors.MouseHover
                        Else
                            .IconColor = LightButtonForeColor
                            .BackColor = LightButtonBackcolor
                            .ForeColor = LightButtonForeColor
                            .FlatStyle = System.Windows.Forms.FlatStyle.Flat
                            .FlatAppearance.BorderSize = 0
                            .FlatAppearance.MouseDownBackColor = MyRGBColors.MouseHover
                            .FlatAppearance.MouseOverBackColor = MyRGBColors.MouseHover
                        End If
                    End With
                End If
            ElseIf Ctl.GetType Is GetType(RichTextBox) Then
                With CType(Ctl, RichTextBox)
                    If DarkModus Then
                        .ForeColor = DarkTextForeColor
                        .BackColor = DarkTextBackColor
                    Else
                        .ForeColor = LightTextForeColor
                        .BackColor = LightTextBackColor
                    End If
                End With

            ElseIf Ctl.GetType Is GetType(ToolStrip) Then
                With CType(Ctl, ToolStrip)
                    ' AutoSize is switched off while the image scaling size changes to 20 by 20
                    ' and then switched back on, so the strip ends up auto-sized again. It gets no
                    ' color changes in either mode.
                    .AutoSize = False
                    .ImageScalingSize = New Drawing.Size(20, 20)
                    .AutoSize = True
                    .GripStyle = ToolStripGripStyle.Hidden
                End With

            ElseIf Ctl.GetType Is GetType(System.Windows.Forms.MenuStrip) Then
                With CType(Ctl, System.Windows.Forms.MenuStrip)
                    .AutoSize = False

                    ' Menu strips stay white in both modes. The new font keeps the family name, is
                    ' set to 9 points and uses the regular style, because this Font constructor
                    ' takes no style argument.
                    .BackColor = Drawing.Color.White
                    .Font = New Drawing.Font(.Font.Name, 9)
                    .AutoSize = True
                End With

            ElseIf Ctl.GetType Is GetType(CustomGroupBox) Then
                With CType(Ctl, CustomGroupBox)
                    If DarkModus Then
                        .ForeColor = DarkControlsForeColor
                        ' The custom group box takes its text color from the mode and is made
                        ' transparent, so the parent's background shows through.
                        .BackColor = Color.Transparent

                    Else
                        .ForeColor = LightControlsForeColor
                        .BackColor = Color.Transparent

                    End If
                End With
            ElseIf Ctl.GetType Is GetType(System.Windows.Forms.ToolStrip) Then
                With CType(Ctl, System.Windows.Forms.ToolStrip)
                    .GripStyle = ToolStripGripStyle.Hidden
                End With
            ElseIf Ctl.GetType Is GetType(System.Windows.Forms.TextBox) Then
                With CType(Ctl, System.Windows.Forms.TextBox)
                    If DarkModus Then
                        .ForeColor = DarkTextForeColor
                        .BackColor = DarkTextBackColor
                    Else
                        .ForeColor = LightTextForeColor
                        .BackColor = LightTextBackColor
                    End If
                End With
            ElseIf Ctl.GetType Is GetType(System.Windows.Forms.ComboBox) Then
                With CType(Ctl, System.Windows.Forms.ComboBox)
                    If DarkModus Then
                        .ForeColor = DarkTextForeColor
                        .BackColor = DarkTextBackColor
                    Else
                        .ForeColor = LightTextForeColor
                        .BackColor = LightTextBackColor
                    End If
                End With
            ElseIf Ctl.GetType Is GetType(System.Windows.Forms.GroupBox) Then
                ' A plain GroupBox only gets a new text color. Its background is left unchanged.
                With CType(Ctl, System.Windows.Forms.GroupBox)
                    If DarkModus Then
                        .ForeColor = DarkButtonForeColor
                    Else
                        .ForeColor = LightButtonForeColor
                    End If
                End With
            ElseIf Ctl.GetType Is GetType(FontAwesome.Sharp.IconButton) Then
                ' IconButtons that are not navigation buttons stay transparent, and their
                ' mouse-down and mouse-over colors are also transparent, so hovering shows no
                ' highlight.
                With CType(Ctl, FontAwesome.Sharp.IconButton)
                    If DarkModus Then
                        .IconColor = DarkButtonForeColor
                        .BackColor = Color.Transparent
                        .ForeColor = DarkControlsForeColor
                        .FlatStyle = System.Windows.Forms.FlatStyle.Flat
                        .FlatAppearance.BorderSize = 0
                        .FlatAppearance.MouseDownBackColor = Color.Transparent
                        .FlatAppearance.MouseOverBackColor = Color.Transparent
                    Else
                        .IconColor = LightButtonForeColor
                        .BackColor = Color.Transparent
                        .ForeColor = LightControlsForeColor
                        .FlatStyle = System.Windows.Forms.FlatStyle.Flat
                        .FlatAppearance.BorderSize = 0
                        .FlatAppearance.MouseDownBackColor = Color.Transparent
                        .FlatAppearance.MouseOverBackColor = Color.Transparent
                    End If
                End With
            ElseIf Ctl.GetType Is GetType(FontAwesome.Sharp.IconPictureBox) Then
                ' Icon picture boxes take the button text color for the icon and the control text
                ' color for the text, over a transparent background.
                With CType(Ctl, FontAwesome.Sharp.IconPictureBox)
                    If DarkModus Then
                        .IconColor = DarkButtonForeColor
                        .BackColor = Color.Transparent
                        .ForeColor = DarkControlsForeColor
                    Else
                        .IconColor = LightButtonForeColor
                        .BackColor = Color.Transparent
                        .ForeColor = LightControlsForeColor
                    End If
                End With

            ElseIf Ctl.GetType Is GetType(System.Windows.Forms.ListView) Then
                ' In dark mode the border is removed; in light mode it becomes a single line.
                With CType(Ctl, System.Windows.Forms.ListView)
                    If DarkModus Then
                        .ForeColor = DarkListView1ForeColor
                        .BackColor = DarkListView1BackColor
                        .BorderStyle = BorderStyle.None
                    Else
                        .ForeColor = LightListView1ForeColor
                        .BackColor = LightListView1BackColor
                        .BorderStyle = BorderStyle.FixedSingle
                    End If
                End With
            ElseIf Ctl.GetType Is GetType(ListViewExtended) Then
                ' ListViewExtended needs its own branch because the exact type check above does
                ' not match a subclass of ListView. It gets the same treatment as a ListView.
                With CType(Ctl, ListViewExtended)
                    If DarkModus Then
                        .ForeColor = DarkListView1ForeColor
                        .BackColor = DarkListView1BackColor
                        .BorderStyle = BorderStyle.None
                    Else
                        .ForeColor = LightListView1ForeColor
                        .BackColor = LightListView1BackColor
                        .BorderStyle = BorderStyle.FixedSingle
                    End If
                End With

            ElseIf Ctl.GetType Is GetType(TabControl) Then
                With CType(Ctl, TabControl)
                    If DarkModus Then
                        .ForeColor = DarkControlsForeColor
                        .BackColor = DarkControlsBackColor
                    Else
                        .ForeColor = LightControlsForeColor
                        .BackColor = LightControlsBackColor
                    End If
                    ' Margin is reset to zero in both modes.
                    .Margin = New Padding(0)
                End With
            ElseIf Ctl.GetType Is GetType(TabPage) Then
                With CType(Ctl, TabPage)
                    If DarkModus Then
                        .ForeColor = DarkControlsForeColor
                        .BackColor = DarkControlsBackColor
                    Else
                        .ForeColor = LightControlsForeColor
                        .BackColor = LightControlsBackColor
                    End If
                    ' Tab pages get zero margin and padding, so their contents sit against the tab
                    ' edges.
                    .Margin = New Padding(0)
                    .Padding = New Padding(0)
                End With
            ElseIf Ctl.GetType Is GetType(Panel) Then
                With CType(Ctl, Panel)
                    If DarkModus Then
                        .ForeColor = DarkControlsForeColor
                        .BackColor = DarkControlsBackColor
                    Else
                        .ForeColor = LightControlsForeColor
                        .BackColor = LightControlsBackColor
                    End If
                End With
            ElseIf Ctl.GetType Is GetType(ListBox) Then
                ' List boxes use the ListView colors, and their border is removed in both modes.
                With CType(Ctl, ListBox)
                    If DarkModus Then
                        .ForeColor = DarkListView1ForeColor
                        .BackColor = DarkListView1BackColor
                        .BorderStyle = BorderStyle.None
                    Else
                        .ForeColor = LightListView1ForeColor
                        .BackColor = LightListView1BackColor
                        .BorderStyle = BorderStyle.None
                    End If
                End With
            ElseIf Ctl.GetType Is GetType(ToolStripLabel) Then

            ElseIf Ctl.GetType Is GetType(Label) Then
                With CType(Ctl, Label)
                    If DarkModus Then
                        .ForeColor = DarkControlsForeColor
                        .BackColor = DarkControlsBackColor
                    Else
                        .ForeColor = LightControlsForeColor
                        .BackColor = LightControlsBackColor
                    End If
                    ' Labels are resized to 8.25 points, keeping the font family and style. For
                    ' example, a bold 12 point label becomes bold 8.25 point.
                    .Font = New Drawing.Font(.Font.Name, 8.25, .Font.Style)
                End With
            ElseIf Ctl.GetType Is GetType(CheckBox) Then
                With CType(Ctl, CheckBox)
                    If DarkModus Then
                        ' Enabled and disabled check boxes receive the same palette colors here.
                        ' The same holds for radio buttons below.
                        If .Enabled = True Then
                            .ForeColor = DarkControlsForeColor
                            .BackColor = DarkControlsBackColor
                        Else
                            .ForeColor = DarkControlsForeColor
                            .BackColor = DarkControlsBackColor
                        End If
                    Else
                        If .Enabled = True Then
                            .ForeColor = LightControlsForeColor
                            .BackColor = LightControlsBackColor
                        Else
                            .ForeColor = LightControlsForeColor
                            .BackColor = LightControlsBackColor
                        End If
                    End If
                End With
            ElseIf Ctl.GetType Is GetType(RadioButton) Then
                With CType(Ctl, RadioButton)
                    If DarkModus Then
                        If .Enabled = True Then
                            .ForeColor = DarkControlsForeColor
                            .BackColor = DarkControlsBackColor
                        Else
                            .ForeColor = DarkControlsForeColor
                            .BackColor = DarkControlsBackColor
                        End If
                    Else
                        If .Enabled = True Then
                            .ForeColor = LightControlsForeColor
                            .BackColor = LightControlsBackColor
                        Else
                            .ForeColor = LightControlsForeColor
                            .BackColor = LightControlsBackColor
                        End If
                    End If
                End With
            ElseIf Ctl.GetType Is GetType(Button) Then
                ' Plain buttons become flat with a border size of 0, so the border color set here
                ' does not show while the size stays 0. The hover and press backgrounds use
                ' MyRGBColors.MouseHover in both modes.
                With CType(Ctl, Button)
                    If DarkModus Then
                        .ForeColor = DarkButtonForeColor
                        .BackColor = DarkButtonBackcolor
                        .FlatAppearance.BorderColor = DarkButtonBorderColor
                        .FlatAppearance.BorderSize = 0
                        .FlatStyle = System.Windows.Forms.FlatStyle.Flat
                        .FlatAppearance.MouseDownBackColor = MyRGBColors.MouseHover
                        .FlatAppearance.MouseOverBackColor = MyRGBColors.MouseHover
                    Else
                        .ForeColor = LightButtonForeColor
                        .BackColor = LightButtonBackcolor
                        .FlatAppearance.BorderColor = LightButtonBorderColor
                        .FlatAppearance.BorderSize = 0
                        .FlatStyle = System.Windows.Forms.FlatStyle.Flat
                        .FlatAppearance.MouseDownBackColor = MyRGBColors.MouseHover
                        .FlatAppearance.MouseOverBackColor = MyRGBColors.MouseHover
                    End If
                End With
            End If

        Next
    End Sub

End Module
