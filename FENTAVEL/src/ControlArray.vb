''' <summary>
''' Builds one Windows Forms control for each call to AddNewControl. The object_type string picks
''' the kind of control. The control is added to the host form given to the constructor and, when a
''' container is passed, moved into that container. Each branch sets position, size, Tag (the field
''' name) and, for most input kinds, a screen-reader name built from the matching varcollection
''' entry, then returns the control; an unknown type returns Nothing. Every call constructs one
''' control of each kind up front but configures and returns only the matching one. Most branches
''' also store the control in thecontrol, which the default Item property returns, so Item reflects
''' only the latest such call.
''' </summary>
Public Class ControlArray

    Private ReadOnly HostForm As Form
    ''' <summary>
    ''' Every branch except the group box branch sets this to the control it just built, so it holds
    ''' the most recent one. A call with an unmatched type leaves it unchanged.
    ''' </summary>
    Public thecontrol As Object

    ''' <summary>
    ''' Positions and sizes are applied as given, and a height of -1 keeps the control's default
    ''' height. newfontsize is a Single, so 0 compares equal to Nothing and keeps the inherited
    ''' font; the new font reuses the old name and style. When verticaloption is "MEDQUEST", the
    ''' font override and most size overrides are skipped.
    ''' </summary>
    Public Function AddNewControl(ByVal object_type As String, _
                 ByVal theparent As Object, _
                 ByVal top As Long, ByVal left As Long, _
                 ByVal height As Long, _
                 ByVal width As Long, ByVal title As String, _
                 ByVal fieldname As String, _
                 ByVal itemcounter As String, _
                 ByRef varcollection As Collection, _
                 ByVal varlocation As Integer, _
                 ByVal tabindex As Integer, _
                 ByVal verticaloption As String, _
                 ByVal newfontsize As Single, _
                 ByRef labelname As String) As Object

        Dim thenewlabel As New System.Windows.Forms.Label()
        Dim thenewtextbox As New System.Windows.Forms.TextBox()
        Dim thenewcombobox As New System.Windows.Forms.ComboBox()
        Dim thenewmaskedbox As New System.Windows.Forms.MaskedTextBox
        Dim thenewcheckbox As New System.Windows.Forms.CheckBox
        Dim thenewradiobutton As New System.Windows.Forms.RadioButton()
        Dim thenewgroupbox As New System.Windows.Forms.GroupBox()
        Dim thenewlistbox As New System.Windows.Forms.ListBox
        Dim spokenLabel As String
        Dim thenewXboxcombo As New xboXComboBox
        Dim thenewroCheckbox As New readonlyCheckBox
        Dim thenewrolistbox As New readonlyListBox
        Dim thenewcheckedlistbox As New System.Windows.Forms.CheckedListBox
        Dim mynewbutton As New System.Windows.Forms.Button

        ' From here on any failing statement is skipped. For example, if fieldname is missing from
        ' varcollection, spokenLabel stays empty and spoken names carry only their fixed
        ' suffixes.
        On Error Resume Next
        ' The spoken label is label_before + verttitle + label_after when verttitle is set,
        ' otherwise the same with title; for example "Q1 ", "Age" and "?" give "Q1 Age?".
        If varcollection(fieldname).verttitle <> Nothing Then
            spokenLabel = varcollection(fieldname).label_before & varcollection(fieldname).verttitle & varcollection(fieldname).label_after
        Else
            spokenLabel = varcollection(fieldname).label_before & _
                            varcollection(fieldname).title & _
                            varcollection(fieldname).label_after
        End If

        If object_type = "label" Then          'NOTE:  LABELS DON'T NEED TAB STOPS
            thecontrol = thenewlabel
            ' The label is added to the form first and then reparented; a control has only one
            ' parent, so setting Parent moves it from the form into the container.
            HostForm.Controls.Add(thenewlabel)
            If Not (theparent Is Nothing) Then
                'SCREEN PAINTING REQUIRES CONTAINERS
                thenewlabel.Parent = theparent
            End If

            thenewlabel.Width = width
            If height <> -1 Then
                thenewlabel.Height = height
            End If
            thenewlabel.Left = left
            thenewlabel.Top = top
            thenewlabel.Tag = fieldname
            ' MEDQUEST labels keep the width and height already set with AutoSize off; other
            ' layouts reapply the size as a pair and may change the font.
            If verticaloption = "MEDQUEST" Then
                thenewlabel.AutoSize = False
            Else
                If height <> -1 Then thenewlabel.Size = New System.Drawing.Size(width, height)
                If newfontsize <> Nothing Then
                    thenewlabel.Font = New System.Drawing.Font(thenewlabel.Font.Name, newfontsize, thenewlabel.Font.Style)
                End If
            End If

            thenewlabel.Text = title
            AddNewControl = thenewlabel
            Exit Function
        End If


        If object_type = "textbox" Or object_type = "memobox" Then
            'associate controlname (fieldname) with accessible name in case a screen reader app is in use
            thenewtextbox.AccessibleName = spokenLabel

            ' The MEDQUEST branch is empty, so MEDQUEST text boxes keep the inherited font
            ' whatever newfontsize is.
            If verticaloption = "MEDQUEST" Then
            Else
                If Not (newfontsize = Nothing) Then
                    thenewtextbox.Font = New System.Drawing.Font(thenewtextbox.Font.Name, newfontsize, thenewtextbox.Font.Style)
                End If
            End If

            ' From here the properties are set through the Object field thecontrol, which relies
            ' on late binding to reach TextBox members.
            thecontrol = thenewtextbox
            HostForm.Controls.Add(thecontrol)
            If Not (theparent Is Nothing) Then
                thecontrol.Parent = theparent
            End If
            thecontrol.Top = top
            thecontrol.Width = width
            If height <> -1 Then
                thecontrol.Height = height
            End If
            ' memobox differs from textbox only in being multiline with a vertical scroll bar.
            If object_type = "memobox" Then
                thecontrol.Multiline = True
                thecontrol.ScrollBars = ScrollBars.Vertical
            Else
                thecontrol.Multiline = False
            End If

            thecontrol.Left = left
            thecontrol.Tag = fieldname
            AddNewControl = thecontrol
            Exit Function
        End If

        ' sapilabel also builds a TextBox, but it writes to the shared varcollection entry: that
        ' entry's value becomes its title and svreadonly becomes True. The accessible name is
        ' cleared rather than set to spokenLabel, and the box is always multiline.
        If object_type = "sapilabel" Then
            thenewtextbox.AccessibleName = ""
            'append data entry element to the visible label so that JAWS reads it.
            varcollection(fieldname).value = varcollection(fieldname).title
            varcollection(fieldname).svreadonly = True

            If verticaloption = "MEDQUEST" Then
            Else
                If Not (newfontsize = Nothing) Then
                    thenewtextbox.Font = New System.Drawing.Font(thenewtextbox.Font.Name, newfontsize, thenewtextbox.Font.Style)
                End If
            End If

            thecontrol = thenewtextbox
            HostForm.Controls.Add(thecontrol)
            If Not (theparent Is Nothing) Then
                thecontrol.Parent = theparent
            End If
            thecontrol.Top = top
            thecontrol.Width = width
            If height <> -1 Then
                thecontrol.Height = height
            End If
            thecontrol.Multiline = True
            thecontrol.Left = left
            thecontrol.Tag = fieldname
            AddNewControl = thecontrol
            Exit Function
        End If

        ' timebox and datebox share a MaskedTextBox; no Mask is set in this branch.
        If object_type = "timebox" Or object_type = "datebox" Then
            'associate controlname (fieldname) with accessible name in case a screen reader app is in use
            thenewmaskedbox.AccessibleName = spokenLabel
            ' The format hint is appended after a single space, following any label_after text
            ' already in the spoken label.
            If object_type = "datebox" Then
                thenewmaskedbox.AccessibleName = thenewmaskedbox.AccessibleName & " The date format is m m / d d / y y y y."
            End If

            If verticaloption = "MEDQUEST" Then
            Else
                If Not (newfontsize = Nothing) Then
                    thenewmaskedbox.Font = New System.Drawing.Font(thenewmaskedbox.Font.Name, newfontsize, thenewmaskedbox.Font.Style)
                End If
            End If

            thecontrol = thenewmaskedbox
            HostForm.Controls.Add(thenewmaskedbox)
            If Not (theparent Is Nothing) Then
                thenewmaskedbox.Parent = theparent
            End If
            thenewmaskedbox.Top = top
            thenewmaskedbox.Multiline = False
            thenewmaskedbox.Width = width
            If height <> -1 Then
                thenewmaskedbox.Height = height
            End If
            thenewmaskedbox.Left = left
            thenewmaskedbox.Tag = fieldname
            AddNewControl = thenewmaskedbox
            Exit Function
        End If

        ' numberbox is a plain single-line TextBox; this branch applies no numeric restriction.
        If object_type = "numberbox" Then
            'associate controlname (fieldname) with accessible name in case a screen reader app is in use
            thenewtextbox.AccessibleName = spokenLabel

            If verticaloption = "MEDQUEST" Then
            Else
                If Not (newfontsize = Nothing) Then
                    thenewtextbox.Font = New System.Drawing.Font(thenewtextbox.Font.Name, newfontsize, thenewtextbox.Font.Style)
                End If
            End If

            thecontrol = thenewtextbox
            HostForm.Controls.Add(thenewtextbox)
            If Not (theparent Is Nothing) Then
                thenewtextbox.Parent = theparent
            End If
            thenewtextbox.Top = top
            thenewtextbox.Multiline = False
            thenewtextbox.Width = width
            If height <> -1 Then
                thenewtextbox.Height = height
            End If
            thenewtextbox.Left = left
            thenewtextbox.Tag = fieldname
            AddNewControl = thenewtextbox
            Exit Function
        End If

        ' The accessible name joins spokenLabel and the box's own title, so "Smoker" and "Yes" are
        ' read as "Smoker, Yes". discheckbox is built the same way but disabled.
        If object_type = "checkbox" Or object_type = "discheckbox" Then
            'associate controlname (fieldname) with accessible name in case a screen reader app is in use
            thenewcheckbox.AccessibleName = spokenLabel & ", " & title
            If verticaloption = "MEDQUEST" Then
            Else
                If height <> -1 Then thenewcheckbox.Size = New System.Drawing.Size(width, height)
                If Not (newfontsize = Nothing) Then
                    thenewcheckbox.Font = New System.Drawing.Font(thenewcheckbox.Font.Name, newfontsize, thenewcheckbox.Font.Style)
                End If
            End If

            thecontrol = thenewcheckbox
            HostForm.Controls.Add(thenewcheckbox)
            If Not (theparent Is Nothing) Then
                thenewcheckbox.Parent = theparent
            End If
            thenewcheckbox.Top = top
            thenewcheckbox.Width = width
            If height <> -1 Then
                thenewcheckbox.Height = height
            End If
            thenewcheckbox.Left = left

            ' A disabled check box cannot take focus, so it also drops out of the tab order.
            If object_type = "discheckbox" Then
                thenewcheckbox.Enabled = False
            End If
            thenewcheckbox.Text = title
            thenewcheckbox.Tag = fieldname
            thenewcheckbox.AccessibleDescription = itemcounter
            AddNewControl = thenewcheckbox
            Exit Function
        End If

        ' rocheckbox uses readonlyCheckBox and is not disabled in this branch, unlike discheckbox.
        ' Its spoken name ends with ", this item is read only".
        If object_type = "rocheckbox" Then
            thenewroCheckbox.AccessibleName = spokenLabel & ", " & _
                                            title & ", this item is read only"
            If verticaloption = "MEDQUEST" Then
            Else
                ' A height of -1 skips this explicit size, but the width is still applied below.
                If height <> -1 Then thenewroCheckbox.Size = New System.Drawing.Size(width, height)
                If Not (newfontsize = Nothing) Then
                    thenewroCheckbox.Font = New System.Drawing.Font(thenewroCheckbox.Font.Name, newfontsize, thenewroCheckbox.Font.Style)
                End If
            End If

            thecontrol = thenewroCheckbox
            HostForm.Controls.Add(thenewroCheckbox)
            If Not (theparent Is Nothing) Then
                thenewroCheckbox.Parent = theparent
            End If
            thenewroCheckbox.Top = top
            thenewroCheckbox.Width = width
            If height <> -1 Then
                thenewroCheckbox.Height = height
            End If
            thenewroCheckbox.Left = left

            thenewroCheckbox.Text = title
            thenewroCheckbox.Tag = fieldname
            thenewroCheckbox.AccessibleDescription = itemcounter
            'prevents check from toggling
            thenewroCheckbox.AutoCheck = False
            AddNewControl = thenewroCheckbox
            Exit Function
        End If

        If object_type = "radio" Or object_type = "disradio" Then
            'associate controlname (fieldname) with accessible name in case a screen reader app is in use
            'put this text first so that it's read when the screen loads.
            thenewradiobutton.AccessibleName = spokenLabel & ", " & title & " To clear the value for this radio button, press asterisk, then enter."
            If verticaloption = "MEDQUEST" Then
            Else
                ' Outside MEDQUEST this size is later overridden by AutoSize, which fits the
                ' button to its text. MEDQUEST buttons instead get width, and height unless it is
                ' -1, after placement.
                thenewradiobutton.Size = New System.Drawing.Size(width, height)
                If Not (newfontsize = Nothing) Then
                    thenewradiobutton.Font = New System.Drawing.Font(thenewradiobutton.Font.Name, newfontsize, thenewradiobutton.Font.Style)
                End If
            End If

            thecontrol = thenewradiobutton
            HostForm.Controls.Add(thenewradiobutton)
            If Not (theparent Is Nothing) Then
                thenewradiobutton.Parent = theparent
            End If
            thenewradiobutton.Top = top
            If verticaloption = "MEDQUEST" Then
                thenewradiobutton.Width = width
                If height <> -1 Then thenewradiobutton.Height = height
            End If
            thenewradiobutton.Left = left
            If verticaloption = "MEDQUEST" Then
            Else
                thenewradiobutton.AutoSize = True
            End If

            If object_type = "disradio" Then
                thenewradiobutton.Enabled = False
            End If
            thenewradiobutton.Text = title
            thenewradiobutton.Tag = fieldname
            thenewradiobutton.AccessibleDescription = itemcounter
            'only first radio button must have a tabstop
            If itemcounter = "1" Then
                thenewradiobutton.TabStop = True
            Else
                thenewradiobutton.TabStop = False
            End If
            AddNewControl = thenewradiobutton
            Exit Function
        End If

        ' combobox and externalcombobox are built identically; DropDownList lets the user pick
        ' only listed items and not type free text.
        If object_type = "combobox" Or object_type = "externalcombobox" Then
            'associate controlname (fieldname) with accessible name in case a screen reader app is in use
            thenewcombobox.AccessibleName = spokenLabel
            thenewcombobox.DropDownStyle = ComboBoxStyle.DropDownList
            If verticaloption = "MEDQUEST" Then
            Else
                If Not (newfontsize = Nothing) Then
                    thenewcombobox.Font = New System.Drawing.Font(thenewcombobox.Font.Name, newfontsize, thenewcombobox.Font.Style)
                End If
            End If

            thecontrol = thenewcombobox
            HostForm.Controls.Add(thenewcombobox)
            If Not (theparent Is Nothing) Then
                thenewcombobox.Parent = theparent
            End If
            thenewcombobox.Top = top
            If verticaloption = "MEDQUEST" Then
                thenewcombobox.Width = width
            Else
                thenewcombobox.Width = width
                thenewcombobox.AutoSize = True
            End If
            If height <> -1 Then thenewcombobox.Height = height
            thenewcombobox.Left = left
            thenewcombobox.Tag = fieldname
            AddNewControl = thenewcombobox
            Exit Function
        End If

        ' rolistbox uses readonlyListBox and always allows multiple selection. With UsingSAPI each
        ' click toggles an item (MultiSimple); otherwise Shift and Ctrl extend the selection
        ' (MultiExtended).
        If object_type = "rolistbox" Then
            thenewrolistbox.AccessibleName = spokenLabel & ", this list box is read only"
            If verticaloption = "MEDQUEST" Then
            Else
                If Not (newfontsize = Nothing) Then
                    thenewrolistbox.Font = New System.Drawing.Font(thenewrolistbox.Font.Name, newfontsize, thenewrolistbox.Font.Style)
                End If
            End If

            thecontrol = thenewrolistbox
            HostForm.Controls.Add(thenewrolistbox)
            If Not (theparent Is Nothing) Then
                thenewrolistbox.Parent = theparent
            End If
            thenewrolistbox.Top = top
            thenewrolistbox.Width = width
            If height <> -1 Then
                thenewrolistbox.Height = height
            End If
            thenewrolistbox.Left = left
            If de_public.accessoptions.UsingSAPI Then
                thenewrolistbox.SelectionMode = SelectionMode.MultiSimple
            Else
                thenewrolistbox.SelectionMode = SelectionMode.MultiExtended
            End If
            thenewrolistbox.Tag = fieldname
            AddNewControl = thenewrolistbox
            Exit Function
        End If

        ' externallistbox reaches this branch only when de_public.pubviewonly is False; when it is
        ' True, the type falls through to the roCombobox branch below and becomes a read-only
        ' combo box.
        If object_type = "listbox" Or (object_type = "externallistbox" And Not de_public.pubviewonly) Then
            'associate controlname (fieldname) with accessible name in case a screen reader app is in use
            thenewlistbox.AccessibleName = spokenLabel
            If verticaloption = "MEDQUEST" Then
            Else
                If Not (newfontsize = Nothing) Then
                    thenewlistbox.Font = New System.Drawing.Font(thenewlistbox.Font.Name, newfontsize, thenewlistbox.Font.Style)
                End If
            End If

            thecontrol = thenewlistbox
            HostForm.Controls.Add(thenewlistbox)
            If Not (theparent Is Nothing) Then
                thenewlistbox.Parent = theparent
            End If
            thenewlistbox.Top = top
            thenewlistbox.Width = width
            If height <> -1 Then
                thenewlistbox.Height = height
            End If
            thenewlistbox.Left = left
            If object_type = "externallistbox" Then
                'forces multiselect off for external parsed code table.
                'was getting confused (orphanly) by multiple choices from a parsed list
                thenewlistbox.SelectionMode = SelectionMode.One
            Else
                ' This entry is found by the position varlocation, not by the fieldname key used
                ' for the spoken label. An edittype of 1 gives single selection; any other value
                ' allows multiple.
                If varcollection(varlocation).edittype = 1 Then  'single select
                    thenewlistbox.SelectionMode = SelectionMode.One
                Else
                    If de_public.accessoptions.UsingSAPI Then
                        thenewlistbox.SelectionMode = SelectionMode.MultiSimple
                    Else
                        thenewlistbox.SelectionMode = SelectionMode.MultiExtended
                    End If
                End If
            End If
            If object_type = "rolistbox" Then
                thenewlistbox.Enabled = False
            End If
            thenewlistbox.Tag = fieldname
            AddNewControl = thenewlistbox
            Exit Function
        End If

        If object_type = "checkedlistbox" Then
            'associate controlname (fieldname) with accessible name in case a screen reader app is in use
            thenewcheckedlistbox.AccessibleName = spokenLabel
            If verticaloption = "MEDQUEST" Then
            Else
                If Not (newfontsize = Nothing) Then
                    thenewcheckedlistbox.Font = New System.Drawing.Font(thenewcheckedlistbox.Font.Name, newfontsize, thenewcheckedlistbox.Font.Style)
                End If
            End If

            thecontrol = thenewcheckedlistbox
            HostForm.Controls.Add(thenewcheckedlistbox)
            If Not (theparent Is Nothing) Then
                thenewcheckedlistbox.Parent = theparent
            End If
            thenewcheckedlistbox.Top = top
            thenewcheckedlistbox.Width = width
            If height <> -1 Then
                thenewcheckedlistbox.Height = height
            End If
            thenewcheckedlistbox.Left = left
            ' Uses the same selection rules as the list box branch, again read from the entry at
            ' position varlocation.
            If varcollection(varlocation).edittype = 1 Then
                thenewcheckedlistbox.SelectionMode = SelectionMode.One
            Else
                If de_public.accessoptions.UsingSAPI Then
                    thenewcheckedlistbox.SelectionMode = SelectionMode.MultiSimple
                Else
                    thenewcheckedlistbox.SelectionMode = SelectionMode.MultiExtended
                End If
            End If
            thenewcheckedlistbox.Tag = fieldname
            AddNewControl = thenewcheckedlistbox
            Exit Function
        End If

        ' Group boxes get no accessible name and are placed on the host form itself. They are not
        ' stored in thecontrol, so Item still returns the previous control.
        If object_type = "groupbox" Then
            If verticaloption = "MEDQUEST" Then
            Else
                If Not (newfontsize = Nothing) Then
                    thenewgroupbox.Font = New System.Drawing.Font(thenewgroupbox.Font.Name, newfontsize, thenewgroupbox.Font.Style)
                End If
            End If

            HostForm.Controls.Add(thenewgroupbox)
            thenewgroupbox.Top = top
            thenewgroupbox.Width = width
            If height <> -1 Then
                thenewgroupbox.Height = height
            End If
            thenewgroupbox.Left = left
            thenewgroupbox.Tag = fieldname
            AddNewControl = thenewgroupbox
            Exit Function
        End If

        ' Serves roCombobox and the view-only case of externallistbox, using xboXComboBox with
        ' DropDownList style.
        If object_type = "roCombobox" Or (object_type = "externallistbox" And de_public.pubviewonly) Then
            'currently used for ikon hx and lookup code, as well as readonly
            'associate controlname (fieldname) with accessible name in case a screen reader app is in use
            thenewXboxcombo.AccessibleName = spokenLabel & ", this combo box is read only"
            thenewXboxcombo.DropDownStyle = ComboBoxStyle.DropDownList
            If verticaloption = "MEDQUEST" Then
            Else
                If Not (newfontsize = Nothing) Then
                    thenewXboxcombo.Font = New System.Drawing.Font(thenewXboxcombo.Font.Name, newfontsize, thenewXboxcombo.Font.Style)
                End If
            End If

            thecontrol = thenewXboxcombo
            HostForm.Controls.Add(thenewXboxcombo)
            If Not (theparent Is Nothing) Then
                thenewXboxcombo.Parent = theparent
            End If
            thenewXboxcombo.Top = top

            If verticaloption = "MEDQUEST" Then
                thenewXboxcombo.Width = width
            Else
                ' Outside MEDQUEST only AutoSize is set, and the width argument is not applied.
                thenewXboxcombo.AutoSize = True
            End If

            If height <> -1 Then thenewXboxcombo.Height = height
            thenewXboxcombo.Left = left
            thenewXboxcombo.Tag = fieldname
            AddNewControl = thenewXboxcombo
            Exit Function
        End If


        If object_type = "button" Then
            'associate controlname (fieldname) with accessible name in case a screen reader app is in use
            mynewbutton.AccessibleName = spokenLabel
            ' The caption is fixed, and the sizing below measures this text.
            mynewbutton.Text = "ICD9 Dx"


            If verticaloption = "MEDQUEST" Then
            Else
                If Not (newfontsize = Nothing) Then
                    mynewbutton.Font = New System.Drawing.Font(mynewbutton.Font.Name, newfontsize, mynewbutton.Font.Style)
                    ' The height is twice the font's line height; for example, a font height of 15
                    ' gives a 30-pixel button.
                    mynewbutton.Height = mynewbutton.Font.Height * 2
                    Dim new_graphic As System.Drawing.Graphics
                    new_graphic = HostForm.CreateGraphics()
                    ' The width multiplies the text width that GetStringWidth returns for the
                    ' form's device context: twice it up to size 16, three times above. A result
                    ' of 50 gives 100 at size 12 and 150 at size 18.
                    If newfontsize <= 16 Then
                        mynewbutton.Width = GetStringWidth(mynewbutton.Text, CInt(new_graphic.GetHdc)) * 2
                    Else
                        mynewbutton.Width = GetStringWidth(mynewbutton.Text, CInt(new_graphic.GetHdc)) * 3
                    End If
                    ' The device context from GetHdc must be released before the Graphics object
                    ' is disposed.
                    new_graphic.ReleaseHdc()
                    new_graphic.Dispose()
                    new_graphic = Nothing
                End If
            End If

            thecontrol = mynewbutton
            HostForm.Controls.Add(mynewbutton)
            If Not (theparent Is Nothing) Then
                mynewbutton.Parent = theparent
            End If
            mynewbutton.Top = top
            mynewbutton.Left = left
            mynewbutton.Tag = fieldname
            AddNewControl = mynewbutton
            Exit Function
        End If

        ' No branch matched object_type, so the caller gets Nothing and thecontrol keeps its
        ' earlier value.
        AddNewControl = Nothing
    End Function

    ''' <summary>
    ''' The host form receives every control AddNewControl creates and supplies the Graphics used to
    ''' size buttons.
    ''' </summary>
    Public Sub New(ByVal host As Form)
        Me.HostForm = host
    End Sub

    ''' <summary>
    ''' Index is not used; the getter returns thecontrol, the control stored by the latest call that
    ''' set it, or Nothing before any such call.
    ''' </summary>
    Default Public ReadOnly Property Item(ByVal Index As Integer) As Object
        Get
            Return Me.thecontrol
        End Get
    End Property

End Class
