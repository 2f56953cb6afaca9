' Lays out data-entry controls on a form from a collection of field descriptions, in one of two
' ways: stacked in a single column (PaintVarsVertical) or at each item's stored twips position
' (PaintVarsMedQuest). Both painters walk the collection in order and convert the item's twips
' geometry to pixels using the form's DPI. For each item they add a caption label and then one or
' more input controls, chosen by the item's edittype, through the shared VarControlArray. They
' read back the last added control's position to place the next element. Text widths come from
' GetStringWidth, which queries GDI one character at a time through a device context that each
' painter takes from its Graphics object and must release before the next GDI+ call on it.
' GetBoxWidth and the Get*Height helpers turn measured widths and field lengths into pixel sizes.
Imports FENTAVEL.DatabaseOperations

Module basPaint
    ''' <summary>
    ''' Win32 GetCharWidthA from gdi32: it fills lpBuffer with the widths, in the device context's
    ''' logical units, of the characters from wFirstChar to wLastChar. The buffer is declared as a
    ''' single ByRef Integer, so callers can only ask for a one-character range, which is how
    ''' GetStringWidth uses it.
    ''' </summary>
    Declare Function GetCharWidth Lib "gdi32" Alias "GetCharWidthA" (ByVal hDC As Integer, ByVal wFirstChar As Integer, ByVal wLastChar As Integer, ByRef lpBuffer As Integer) As Integer

    'conversion from twips to pixel
    Function TwipsToPixels(ByVal gDpiX As Double, ByVal gDpiY As Double, ByVal thevalue As Integer, ByVal x_or_y As String, ByVal theform As Object) As Double

        ' There are 1440 twips per inch, so the value is turned into inches and then multiplied by
        ' the DPI of the chosen axis; for example 720 twips at 96 dpi gives 48 pixels. Any x_or_y
        ' other than the exact upper-case "X" uses the vertical DPI. The Double result is stored
        ' by callers in Long variables, which rounds it to a whole pixel.
        If x_or_y = "X" Then
            TwipsToPixels = thevalue / 1440.0F * gDpiX
        Else
            TwipsToPixels = thevalue / 1440.0F * gDpiY
        End If

    End Function

    'AUTO SIZE CONTROL BASED ON LARGEST TEXT SIZE
    Private Sub AutoSizeControl(ByVal control As Control, ByVal textPadding As Integer, ByVal largesttext As [String])
        ' Measures largesttext in the control's own font and sets the client area to that size
        ' plus textPadding on every side. For example, a measurement of 80 by 15 with padding 2
        ' gives a client size of 84 by 19. The callers in this module pass padding 0 and a sample
        ' string, so the control ends up exactly as large as that sample, whatever width it was
        ' created with.
        Dim controlGraphics As Graphics = control.CreateGraphics
        ' SizeF.ToSize truncates the fractional measurement toward zero, so the result can be up
        ' to one pixel smaller than the measured text.
        Dim largestSize As Size = controlGraphics.MeasureString(largesttext, control.Font).ToSize()

        control.ClientSize = New Size(largestSize.Width + (textPadding * 2), largestSize.Height + (textPadding * 2))
        controlGraphics.Dispose()
    End Sub

    ''' <summary>
    ''' Same sizing rule as AutoSizeControl, but the text is measured in customfont instead of
    ''' control.Font. This lets a size be computed for text shown in a font the control does not
    ''' itself carry.
    ''' </summary>
    Private Sub AutoSizeGroupBoxControl(ByVal control As Control, ByVal customfont As Font, ByVal textPadding As Integer, ByVal largesttext As [String])
        Dim controlGraphics As Graphics = control.CreateGraphics
        Dim largestSize As Size = controlGraphics.MeasureString(largesttext, customfont).ToSize()

        control.ClientSize = New Size(largestSize.Width + (textPadding * 2), largestSize.Height + (textPadding * 2))
        controlGraphics.Dispose()
    End Sub

    ''' <summary>
    ''' Returns the form's horizontal and vertical resolution in dots per inch through the two ByRef
    ''' arguments, for use with TwipsToPixels. The temporary Graphics is disposed before returning.
    ''' PaintVarsVertical passes Double variables to these Single parameters, and VB copies the
    ''' values back when the call returns.
    ''' </summary>
    Sub GetFormGraphics(ByVal theform As Form, ByRef gDpiX As Single, ByRef gDpiY As Single)

        Dim myGraphics As Graphics
        myGraphics = theform.CreateGraphics

        'conversion from twips to pixel
        gDpiX = myGraphics.DpiX
        gDpiY = myGraphics.DpiY
        myGraphics.Dispose()


    End Sub

    ''' <summary>
    ''' Builds a single-column layout. Each item gets a caption label as wide as the form, with its
    ''' input controls beneath, 10 pixels from the left. Item positions come from stacking rather
    ''' than from the stored top and left. The first item starts 10 pixels below theform.cmdcancel,
    ''' and each later one starts 10 pixels below the previous visible item, tracked in start_vert.
    ''' newfontsize scales caption and option heights and, when non-zero, memo, external combo and
    ''' radio group sizes. view_only turns edittype 1 and 2 items into read-only controls. theform
    ''' is late bound and must expose cmdcancel and width.
    ''' </summary>
    Sub PaintVarsVertical(ByVal verticaloption As String, ByRef varcollection As Collection, ByRef theform As Object, ByVal newfontsize As Single, ByVal view_only As Boolean)
        Dim theframe As GroupBox = Nothing
        Dim frameleft As Long, frametop As Long, frameheight As Long, framewidth As Long
        dim g as Graphics
        ' This Graphics supplies the device context for GetStringWidth and the MeasureString calls
        ' that size radios and checkboxes. It is disposed on both the normal exit and the error
        ' path.
        g=theform.CreateGraphics
        Dim gDpiX As Double, gDpiY As Double
        Dim labelleft As Long, labeltop As Long
        Dim labelheight As Long, labelwidth As Long, labeltext As String
        Dim controlname As String = Nothing
        Dim maxlength As Int32
        Dim framesstartvert As Long
        Dim max_stringwidth As Long
        Dim maxdescrsinplace As String = Nothing
        Dim milheight As Long, savedFrameHeight As Long
        Dim invisible_label As String = Nothing
        Dim RadioSize As System.Drawing.Size

        Dim previousfontheight As Long, str As String
        Dim fontsize As Single, lookupstringwidth As Long

        Dim txtLabel As New Label()
        ' theextrafont takes a default Label's font name and style at newfontsize, in points. Its
        ' Size drives the caption and option row heights below. Its Height is the top offset of
        ' the first radio inside a group, which keeps the group caption clear.
        Dim theextrafont As New Font(txtLabel.Font.Name, newfontsize, txtLabel.Font.Style)

        ' DPI is read before error handling is switched on at the next step, so a failure here
        ' reaches the caller instead of ErrorPaint.
        GetFormGraphics(theform, gDpiX, gDpiY)

        ' From here, any runtime error jumps to ErrorPaint, which reports it and ends the loop.
        ' Controls added before the failure stay on the form.
        On Error GoTo ErrorPaint

        VarControlArray = Nothing
        ' VarControlArray is replaced by a fresh ControlArray bound to this form before any
        ' control is added. Every AddNewControl call below goes through it, and its thecontrol
        ' member is read after each call to find where the next element goes.
        VarControlArray = New ControlArray(theform)

        'control top must take into account the starting top according to cmdcancel+cmdcancel.height
        Dim _ExtraHorizontalMargin As Long = 5
        Dim start_vert As Long
        Dim controltop As Long
        Dim counter As Integer
        Dim i As Integer
        Dim controlleft As Long
        Dim controlheight As Long
        Dim controlwidth As Long

        str = Nothing

        For counter = 1 To varcollection.Count
            ' str collects the longest option text of the current item only, so it is cleared for
            ' each item before any sizing uses it.
            str = Nothing
            ' The item's twips geometry is converted to pixels. controlheight and controlwidth
            ' then size the SAPI label, memo, external combo and button controls, and they feed
            ' GetBoxWidth.
            controltop = _ExtraHorizontalMargin + TwipsToPixels(gDpiX, gDpiY, varcollection(counter).top, "Y", theform)
            controlleft = TwipsToPixels(gDpiX, gDpiY, varcollection(counter).left, "X", theform)
            controlheight = TwipsToPixels(gDpiX, gDpiY, varcollection(counter).height, "Y", theform)
            controlwidth = TwipsToPixels(gDpiX, gDpiY, varcollection(counter).width, "X", theform)

            'label paint
            theframe = Nothing
            previousfontheight = 0 : frameheight = 0
            ' frametop is the top of this item's caption. For the first item, or while start_vert
            ' is still 0, it sits 10 pixels under cmdcancel; otherwise it continues from
            ' start_vert. framesstartvert is the left coordinate handed to AddNewControl, the same
            ' slot that PaintVarsMedQuest fills with loc_controlleft.
            If start_vert = 0 Or counter = 1 Then
                frametop = theform.cmdcancel.top + theform.cmdcancel.height + 10
                framesstartvert = 10
            Else
                frametop = start_vert
                framesstartvert = 10
            End If

            ' When de_public.accessoptions.UsingSAPI is set, an edittype 4 item gets a sapilabel
            ' instead of a plain label. Its height is controlheight scaled by newfontsize/9. Its
            ' width is controlwidth scaled the same way and then by 1.25, capped at 370. For
            ' example, controlwidth 200 at size 18 gives 200 * 2 * 1.25 = 500, which is cut to
            ' 370.
            If PublicDeclares.de_public.accessoptions.UsingSAPI And varcollection(counter).edittype = 4 Then
                previousfontheight = (controlheight * (newfontsize / 9))
                milheight = (controlwidth * (newfontsize / 9)) * 1.25
                If milheight > 370 Then milheight = 370

                VarControlArray.AddNewControl("sapilabel", Nothing, frametop, framesstartvert, previousfontheight, milheight, varcollection(counter).title, varcollection(counter).fieldname, "", varcollection, counter, maxlength, verticaloption, newfontsize, controlname)
            Else
                ' The caption is verttitle when it holds text, otherwise title. Line breaks are
                ' replaced by spaces in the collection item itself, so the change remains for any
                ' later painting of the same collection.
                If varcollection(counter).verttitle = Nothing Then
                    varcollection(counter).title = Replace(varcollection(counter).title, vbCrLf, Space(1))
                    ' GetHDC locks g for GDI use. The ReleaseHDC that follows must run before the
                    ' next MeasureString or GetHDC on g, or GDI+ rejects the call.
                    lookupstringwidth = GetStringWidth(varcollection(counter).title, g.GetHDC)
                Else
                    varcollection(counter).verttitle = Replace(varcollection(counter).verttitle, vbCrLf, Space(1))
                    lookupstringwidth = GetStringWidth(varcollection(counter).verttitle, g.GetHDC)
                End If
                g.ReleaseHDC()
                ' Caption height estimate. Each row is two times the font size for sizes up to 16,
                ' and three times above that. The caption takes one row when it is at most half
                ' the form width, and otherwise Int(width / form width) + 2 rows. Example: size
                ' 12, caption 900 pixels, form 600 wide; 900 > 300, so 12 * 2 * (1 + 2) = 72,
                ' while a 200 pixel caption gives 24. The same rule is repeated below for radio
                ' and checkbox rows.
                If lookupstringwidth > theform.width / 2 Then
                    If newfontsize <= 16 Then
                        previousfontheight = theextrafont.Size * 2 * (Int(lookupstringwidth / theform.width) + 2)
                    Else
                        previousfontheight = theextrafont.Size * 3 * (Int(lookupstringwidth / theform.width) + 2)
                    End If
                Else
                    If newfontsize <= 16 Then
                        previousfontheight = theextrafont.Size * 2
                    Else
                        previousfontheight = theextrafont.Size * 3
                    End If
                End If

                If varcollection(counter).verttitle = Nothing Then
                    VarControlArray.AddNewControl("label", Nothing, frametop, framesstartvert, previousfontheight, theform.width, varcollection(counter).title, varcollection(counter).fieldname, "", varcollection, counter, maxlength, verticaloption, newfontsize, controlname)
                Else
                    VarControlArray.AddNewControl("label", Nothing, frametop, framesstartvert, previousfontheight, theform.width, varcollection(counter).verttitle, varcollection(counter).fieldname, "", varcollection, counter, maxlength, verticaloption, newfontsize, controlname)
                End If
            End If
            ' controlname carries the field name into every AddNewControl call for this item's
            ' input controls.
            controlname = varcollection(counter).fieldname 'must exist
            ' Input controls start 1 pixel below whichever caption was just added, at the same 10
            ' pixel left offset.
            frametop = VarControlArray.thecontrol.top + VarControlArray.thecontrol.height + 1
            framesstartvert = 10

            ' edittype 18 is a single textbox. The width from GetBoxWidth is only provisional:
            ' AutoSizeControl then sets the client size from the measured width of
            ' StringChars(length, "Z").
            If varcollection(counter).edittype = 18 Then
                frameheight = GetBoxWidth(varcollection(counter).length, controlwidth, 13, 50)
                VarControlArray.AddNewControl("textbox", Nothing, frametop, framesstartvert, -1, frameheight, varcollection(counter).title, varcollection(counter).fieldname, "", varcollection, counter, maxlength, verticaloption, newfontsize, controlname)
                str = StringChars(varcollection(counter).length, "Z")
                AutoSizeControl(VarControlArray.thecontrol, 0, str)
            ElseIf varcollection(counter).edittype = 6 Then
                frameheight = GetBoxWidth(controlwidth, controlwidth, 13, 50)
                VarControlArray.AddNewControl("button", Nothing, frametop, framesstartvert, previousfontheight, controlwidth, varcollection(counter).title, varcollection(counter).fieldname, "", varcollection, counter, maxlength, verticaloption, newfontsize, controlname)
                frametop = VarControlArray.thecontrol.top + VarControlArray.thecontrol.height + 2
                frameheight = GetBoxWidth(50, controlwidth, 13, 50)
                VarControlArray.AddNewControl("textbox", Nothing, frametop, framesstartvert, -1, frameheight, varcollection(counter).title, varcollection(counter).fieldname, "", varcollection, counter, maxlength, verticaloption, newfontsize, controlname)
                str = StringChars(50, "Z")
                AutoSizeControl(VarControlArray.thecontrol, 0, str)
            ElseIf varcollection(counter).edittype = 30 Then
                ' newfontsize is compared with False, which converts to 0, so the scaled branch
                ' runs for any non-zero size. In that branch the height is controlheight * size/9
                ' and the width is controlwidth * size/9, capped at 370; for example, width 300 at
                ' size 12 gives 400, cut to 370. A size of 0 keeps the converted twips size.
                If Not newfontsize = False Then
                    milheight = controlwidth * (newfontsize / 9)
                    If milheight > 370 Then milheight = 370
                    VarControlArray.AddNewControl("memobox", Nothing, frametop, framesstartvert, controlheight * (newfontsize / 9), milheight, varcollection(counter).title, varcollection(counter).fieldname, "", varcollection, counter, maxlength, verticaloption, newfontsize, controlname)
                Else
                    VarControlArray.AddNewControl("memobox", Nothing, frametop, framesstartvert, controlheight, controlwidth, varcollection(counter).title, varcollection(counter).fieldname, "", varcollection, counter, maxlength, verticaloption, newfontsize, controlname)
                End If
            ElseIf varcollection(counter).edittype = 10 Then
                ' The date box ends up sized to the fixed sample text passed to AutoSizeControl,
                ' not to the GetBoxWidth value.
                frameheight = GetBoxWidth(varcollection(counter).length, controlwidth, 13, 50)
                VarControlArray.AddNewControl("datebox", Nothing, frametop, framesstartvert, -1, frameheight, varcollection(counter).title, varcollection(counter).fieldname, "", varcollection, counter, maxlength, verticaloption, newfontsize, controlname)
                AutoSizeControl(VarControlArray.thecontrol, 0, "00/00/000000")
            ElseIf varcollection(counter).edittype = 1 Then

                ' ENABLEONLY: in additional_properties gives a per-option mask. The text after the
                ' 11-character marker is kept up to the next semicolon; for "A;ENABLEONLY:101;B"
                ' the mask is "101". Option i is enabled only when character i of the mask is "1".
                ' Options past the end of the mask read an empty string and are painted disabled.
                ' Without the marker the mask is Nothing and every option is enabled.
                If InStr(varcollection(counter).additional_properties, "ENABLEONLY:") > 0 Then
                    maxdescrsinplace = Mid(varcollection(counter).additional_properties, InStr(varcollection(counter).additional_properties, "ENABLEONLY:"))
                    maxdescrsinplace = Mid(maxdescrsinplace, 12)
                    If InStr(maxdescrsinplace, ";") > 0 Then maxdescrsinplace = Mid(maxdescrsinplace, 1, InStr(maxdescrsinplace, ";") - 1)
                Else
                    maxdescrsinplace = Nothing
                End If

                ' Read-only items, and all items when view_only is set, get a roCombobox sized to
                ' the longest lookup text plus two Z characters. The comparison uses the untrimmed
                ' length but stores the trimmed text.
                If varcollection(counter).svreadonly Or view_only Then
                    VarControlArray.AddNewControl("roCombobox", Nothing, frametop, framesstartvert, previousfontheight, controlwidth, varcollection(counter).title, varcollection(counter).fieldname, Nothing, varcollection, counter, maxlength, verticaloption, newfontsize, controlname)
                    For i = 1 To varcollection(counter).lookup.count
                        If Len(str) < Len(varcollection(counter).lookup(i).golookup) Then
                            str = Trim(varcollection(counter).lookup(i).golookup)
                        End If
                    Next
                    AutoSizeControl(VarControlArray.thecontrol, 0, str & "ZZ")
                Else
                    ' VERTICAL_COMBO keeps editable items in a combobox sized the same way. Any
                    ' other verticaloption paints an option group.
                    If verticaloption = "VERTICAL_COMBO" Then
                        VarControlArray.AddNewControl("combobox", Nothing, frametop, framesstartvert, -1, controlwidth, varcollection(counter).title, varcollection(counter).fieldname, "", varcollection, counter, maxlength, verticaloption, newfontsize, controlname)
                        For i = 1 To varcollection(counter).lookup.count
                            If Len(str) < Len(varcollection(counter).lookup(i).golookup) Then
                                str = Trim(varcollection(counter).lookup(i).golookup)
                            End If
                        Next
                        AutoSizeControl(VarControlArray.thecontrol, 0, str & "ZZ")
                    Else

                        ' The group caption follows the same verttitle-over-title rule as the
                        ' label. DirectCast requires AddNewControl to return a GroupBox for the
                        ' "groupbox" type.
                        If varcollection(counter).verttitle = Nothing Then
                            theframe = DirectCast(VarControlArray.AddNewControl("groupbox", Nothing, frametop, framesstartvert, -1, 500, varcollection(counter).title, varcollection(counter).fieldname, "", varcollection, counter, maxlength, verticaloption, newfontsize, controlname), GroupBox)
                        Else
                            theframe = DirectCast(VarControlArray.AddNewControl("groupbox", Nothing, frametop, framesstartvert, -1, 500, varcollection(counter).verttitle, varcollection(counter).fieldname, "", varcollection, counter, maxlength, verticaloption, newfontsize, controlname), GroupBox)
                        End If

                        ' The group starts 5 pixels high and grows by each radio's height inside
                        ' the loop, so its final height follows the number and size of its
                        ' options.
                        theframe.Height = 5

                        ' When vertlookup is set, its texts replace lookup's for display, but the
                        ' loop still runs lookup.count times, so vertlookup needs at least that
                        ' many entries. str tracks the longest option seen so far, and that text
                        ' sets the width of the current radio.
                        For i = 1 To varcollection(counter).lookup.count

                            If varcollection(counter).vertlookup Is Nothing Then
                                If Len(str) < Len(varcollection(counter).lookup(i).golookup) Then
                                    str = Trim(varcollection(counter).lookup(i).golookup)
                                End If
                            Else
                                If Len(str) < Len(varcollection(counter).vertlookup(i).golookup) Then
                                    str = Trim(varcollection(counter).vertlookup(i).golookup)
                                End If
                            End If

                            ' Radios are children of theframe, so their tops are relative to it.
                            ' The first sits one font height down to leave room for the caption,
                            ' and each next one goes 1 pixel below the previous, all 5 pixels from
                            ' the frame's left.
                            If i = 1 Then frametop = theextrafont.Height Else frametop = VarControlArray.thecontrol.top + VarControlArray.thecontrol.height + 1
                            framesstartvert = 5
                            If varcollection(counter).vertlookup Is Nothing Then
                                lookupstringwidth = GetStringWidth(varcollection(counter).lookup(i).golookup, g.GetHDC)
                            Else
                                lookupstringwidth = GetStringWidth(varcollection(counter).vertlookup(i).golookup, g.GetHDC)
                            End If
                            g.ReleaseHDC()
                            If lookupstringwidth > theform.width / 2 Then
                                If newfontsize <= 16 Then
                                    previousfontheight = theextrafont.Size * 2 * (Int(lookupstringwidth / theform.width) + 2)
                                Else
                                    previousfontheight = theextrafont.Size * 3 * (Int(lookupstringwidth / theform.width) + 2)
                                End If
                            Else
                                If newfontsize <= 16 Then
                                    previousfontheight = theextrafont.Size * 2
                                Else
                                    previousfontheight = theextrafont.Size * 3
                                End If
                            End If
                            ' RadioSize measures the longest option so far, not the current one,
                            ' so widths can only grow down the list. The width passed is that
                            ' measurement plus 20, at most the form width minus 20; on a 600-wide
                            ' form, 150 gives 170 and 700 gives 580.
                            RadioSize = g.MeasureString(str, theextrafont).ToSize


                            ' The two branches differ only in the display text. The ninth argument
                            ' is the option's 1-based index as a string.
                            If varcollection(counter).vertlookup Is Nothing Then
                                If maxdescrsinplace <> Nothing Then
                                    If Mid(maxdescrsinplace, i, 1) = "1" Then
                                        VarControlArray.AddNewControl("radio", theframe, frametop, framesstartvert, previousfontheight, IIf(RadioSize.Width + 20 < theform.width - 20, RadioSize.Width + 20, theform.width - 20), varcollection(counter).lookup(i).golookup, varcollection(counter).fieldname, i & "", varcollection, counter, maxlength, verticaloption, newfontsize, controlname)
                                    Else
                                        VarControlArray.AddNewControl("disradio", theframe, frametop, framesstartvert, previousfontheight, IIf(RadioSize.Width + 20 < theform.width - 20, RadioSize.Width + 20, theform.width - 20), varcollection(counter).lookup(i).golookup, varcollection(counter).fieldname, i & "", varcollection, counter, maxlength, verticaloption, newfontsize, controlname)
                                    End If
                                Else
                                    VarControlArray.AddNewControl("radio", theframe, frametop, framesstartvert, previousfontheight, IIf(RadioSize.Width + 20 < theform.width - 20, RadioSize.Width + 20, theform.width - 20), varcollection(counter).lookup(i).golookup, varcollection(counter).fieldname, i & "", varcollection, counter, maxlength, verticaloption, newfontsize, controlname)
                                End If
                            Else
                                If maxdescrsinplace <> Nothing Then
                                    If Mid(maxdescrsinplace, i, 1) = "1" Then
                                        VarControlArray.AddNewControl("radio", theframe, frametop, framesstartvert, previousfontheight, IIf(RadioSize.Width + 20 < theform.width - 20, RadioSize.Width + 20, theform.width - 20), varcollection(counter).vertlookup(i).golookup, varcollection(counter).fieldname, i & "", varcollection, counter, maxlength, verticaloption, newfontsize, controlname)
                                    Else
                                        VarControlArray.AddNewControl("disradio", theframe, frametop, framesstartvert, previousfontheight, IIf(RadioSize.Width + 20 < theform.width - 20, RadioSize.Width + 20, theform.width - 20), varcollection(counter).vertlookup(i).golookup, varcollection(counter).fieldname, i & "", varcollection, counter, maxlength, verticaloption, newfontsize, controlname)
                                    End If
                                Else
                                    VarControlArray.AddNewControl("radio", theframe, frametop, framesstartvert, previousfontheight, IIf(RadioSize.Width + 20 < theform.width - 20, RadioSize.Width + 20, theform.width - 20), varcollection(counter).vertlookup(i).golookup, varcollection(counter).fieldname, i & "", varcollection, counter, maxlength, verticaloption, newfontsize, controlname)
                                End If
                            End If
                            theframe.Height = theframe.Height + VarControlArray.thecontrol.height

                        Next

                        ' For a non-zero size, the group is widened to the full form and gains 5 *
                        ' size/9 pixels. Two font heights are then added in every case. For
                        ' example, at size 18 a frame of height 105 becomes 115, plus twice
                        ' theextrafont.Height.
                        If Not newfontsize = False Then
                            savedFrameHeight = theframe.Height
                            RadioSize = g.MeasureString(str, theextrafont).ToSize
                            theframe.Width = theform.width
                            theframe.Height = savedFrameHeight + 5 * (newfontsize / 9)
                        End If
                        theframe.Height = theframe.Height + (theextrafont.Height * 2)
                    End If
                End If

            ElseIf varcollection(counter).edittype = 39 Or varcollection(counter).edittype = 40 Then
                'external combobox
                If Not newfontsize = False Then
                    ' External combo boxes, edittype 39 and 40, use the same non-zero-size scaling
                    ' and 370 cap as memo boxes.
                    milheight = controlwidth * (newfontsize / 9)
                    If milheight > 370 Then milheight = 370
                    VarControlArray.AddNewControl("externalcombobox", Nothing, frametop, framesstartvert, controlheight * (newfontsize / 9), milheight, varcollection(counter).title, varcollection(counter).fieldname, "", varcollection, counter, maxlength, verticaloption, newfontsize, controlname)
                Else
                    VarControlArray.AddNewControl("externalcombobox", Nothing, frametop, framesstartvert, controlheight, controlwidth, varcollection(counter).title, varcollection(counter).fieldname, "", varcollection, counter, maxlength, verticaloption, newfontsize, controlname)
                End If
            ElseIf varcollection(counter).edittype = 4 Then

            ElseIf varcollection(counter).edittype = 2 Then

                ' The ENABLEONLY mask is parsed exactly as for edittype 1 and applies to
                ' checkboxes the same way.
                If InStr(varcollection(counter).additional_properties, "ENABLEONLY:") > 0 Then
                    maxdescrsinplace = Mid(varcollection(counter).additional_properties, InStr(varcollection(counter).additional_properties, "ENABLEONLY:"))
                    maxdescrsinplace = Mid(maxdescrsinplace, 12)
                    If InStr(maxdescrsinplace, ";") > 0 Then maxdescrsinplace = Mid(maxdescrsinplace, 1, InStr(maxdescrsinplace, ";") - 1)
                Else
                    maxdescrsinplace = Nothing
                End If

                ' Checkboxes are stacked directly on the form, not inside a group. Each goes 1
                ' pixel below the previous control, starting under the caption, 10 pixels from the
                ' left. Their heights and widths follow the radio rules above, including a width
                ' taken from the longest option so far.
                For i = 1 To varcollection(counter).lookup.count
                    If Len(str) < Len(varcollection(counter).lookup(i).golookup) Then
                        str = Trim(varcollection(counter).lookup(i).golookup)
                    End If
                    frametop = VarControlArray.thecontrol.top + VarControlArray.thecontrol.height + 1
                    framesstartvert = 10
                    lookupstringwidth = GetStringWidth(varcollection(counter).lookup(i).golookup, g.GetHDC)
                    g.ReleaseHDC()
                    If lookupstringwidth > theform.width / 2 Then
                        If newfontsize <= 16 Then
                            previousfontheight = theextrafont.Size * 2 * (Int(lookupstringwidth / theform.width) + 2)
                        Else
                            previousfontheight = theextrafont.Size * 3 * (Int(lookupstringwidth / theform.width) + 2)
                        End If
                    Else
                        If newfontsize <= 16 Then
                            previousfontheight = theextrafont.Size * 2
                        Else
                            previousfontheight = theextrafont.Size * 3
                        End If
                    End If
                    RadioSize = g.MeasureString(str, theextrafont).ToSize

                    ' Read-only and view-only painting ignores the ENABLEONLY mask and paints
                    ' every option as an rocheckbox.
                    If varcollection(counter).svreadonly Or view_only Then
                        VarControlArray.AddNewControl("rocheckbox", Nothing, frametop, framesstartvert, previousfontheight, IIf(RadioSize.Width + 20 < theform.width - 20, RadioSize.Width + 20, theform.width - 20), varcollection(counter).lookup(i).golookup, varcollection(counter).fieldname, i & "", varcollection, counter, maxlength, verticaloption, newfontsize, controlname)
                    Else
                        If maxdescrsinplace <> Nothing Then
                            If Mid(maxdescrsinplace, i, 1) = "1" Then
                                VarControlArray.AddNewControl("checkbox", Nothing, frametop, framesstartvert, previousfontheight, IIf(RadioSize.Width + 20 < theform.width - 20, RadioSize.Width + 20, theform.width - 20), varcollection(counter).lookup(i).golookup, varcollection(counter).fieldname, i & "", varcollection, counter, maxlength, verticaloption, newfontsize, controlname)

                            Else
                                VarControlArray.AddNewControl("discheckbox", Nothing, frametop, framesstartvert, previousfontheight, IIf(RadioSize.Width + 20 < theform.width - 20, RadioSize.Width + 20, theform.width - 20), varcollection(counter).lookup(i).golookup, varcollection(counter).fieldname, i & "", varcollection, counter, maxlength, verticaloption, newfontsize, controlname)
                            End If
                        Else
                            VarControlArray.AddNewControl("checkbox", Nothing, frametop, framesstartvert, previousfontheight, IIf(RadioSize.Width + 20 < theform.width - 20, RadioSize.Width + 20, theform.width - 20), varcollection(counter).lookup(i).golookup, varcollection(counter).fieldname, i & "", varcollection, counter, maxlength, verticaloption, newfontsize, controlname)
                        End If
                    End If
                Next

            ElseIf varcollection(counter).edittype = 7 Then
                ' The number box ends up sized to a sample of length + 2 zeros, so a field length
                ' of 5 gives a seven-digit sample.
                frameheight = GetBoxWidth(varcollection(counter).length, controlwidth, 13, 50)
                VarControlArray.AddNewControl("numberbox", Nothing, frametop, framesstartvert, -1, frameheight, varcollection(counter).title, varcollection(counter).fieldname, "", varcollection, counter, maxlength, verticaloption, newfontsize, controlname)
                str = StringChars(varcollection(counter).length + 2, "0")
                AutoSizeControl(VarControlArray.thecontrol, 0, str)
            ElseIf varcollection(counter).edittype = 9 Then
                frameheight = GetBoxWidth(varcollection(counter).length, controlwidth, 13, 50)
                VarControlArray.AddNewControl("timebox", Nothing, frametop, framesstartvert, -1, frameheight, varcollection(counter).title, varcollection(counter).fieldname, "", varcollection, counter, maxlength, verticaloption, newfontsize, controlname)
                ' The time box is sized to this fixed sample text rather than to the GetBoxWidth
                ' value.
                AutoSizeControl(VarControlArray.thecontrol, 0, "00/00/0000 00:00:00000000")
            ElseIf varcollection(counter).edittype = 21 Then
                ' edittype 21 is a button with font size 0 passed in place of newfontsize. Its
                ' height is previousfontheight, which still holds the caption height computed
                ' above.
                VarControlArray.AddNewControl("button", Nothing, frametop, framesstartvert, previousfontheight, controlwidth, varcollection(counter).title, varcollection(counter).fieldname, "", varcollection, counter, maxlength, verticaloption, 0, controlname)
            End If

            ' An invisible item still gets its controls, but start_vert is left unchanged. The
            ' next item therefore starts at the same top as this one.
            If varcollection(counter).invisible = True Then GoTo getout

            ' For an editable option group, thecontrol is the last radio, whose coordinates are
            ' relative to the frame, so the next start comes from the frame's own bottom. Every
            ' other case uses the last added control's bottom, and the gap is 10 pixels either
            ' way. This condition mirrors the branch that created theframe, which is Nothing in
            ' every other case.
            If varcollection(counter).svreadonly = False And Not view_only And varcollection(counter).edittype = 1 And Not verticaloption = "VERTICAL_COMBO" Then
                start_vert = theframe.Top + theframe.Height + 10
            Else
                start_vert = VarControlArray.thecontrol.top + VarControlArray.thecontrol.height + 10
            End If

getout:
        Next counter

        g.Dispose()
        Exit Sub
ErrorPaint:
        ' The error path shows a fixed message and then releases g. MessageBoxIcon.Hand converts
        ' to the same value as MsgBoxStyle.Critical.
        MsgBox("Error painting vertical", MessageBoxIcon.Hand)
        g.Dispose()

    End Sub

    ''' <summary>
    ''' When the item names an invisible_label, that is any non-empty string, this moves the
    ''' control's top-left back to the supplied frame position. The control then takes the caption's
    ''' own place instead of sitting beneath it. Otherwise left and top keep their values. height
    ''' and width are passed but never changed here.
    ''' </summary>
    Sub PlaceAtInvisibleLabel(ByVal invisible_label As String, ByVal frameleft As Long, ByVal frametop As Long, ByRef left As Long, ByRef top As Long, ByRef height As Long, ByVal width As Long)

        If invisible_label <> Nothing Then
            top = frametop
            left = frameleft
        End If

    End Sub

    ''' <summary>
    ''' Paints each item at its stored twips position, converted to pixels and shifted down below
    ''' theform.cmdok plus 5 pixels, instead of stacking items. A caption label goes at the item's
    ''' top-left, and the input control fills the rest of the item's rectangle below it, or takes
    ''' the caption's place when invisible_label is set. Option lists become combo or list boxes
    ''' once they exceed the de_public switch thresholds. Every AddNewControl call here passes font
    ''' size 0.
    ''' </summary>
    Sub PaintVarsMedQuest(ByVal verticaloption As String, ByRef varcollection As Collection, ByVal theform As Object, ByVal view_only As Boolean)
        Dim previousfontheight As Long, str As String
        Dim theframe As GroupBox = Nothing
        Dim frameleft As Long, frametop As Long, frameheight As Long, framewidth As Long
        dim g as Graphics
        g=theform.CreateGraphics
        Dim gDpiX As Double, gDpiY As Double

        Dim labelleft As Long, labeltop As Long
        Dim labelheight As Long, labelwidth As Long, labeltext As String
        Dim controlname As String
        Dim maxlength As Int32
        Dim framesstartvert As Long
        Dim max_stringwidth As Long
        Dim maxdescrsinplace As String = Nothing
        Dim loc_labelleft, loc_labeltop As Long
        Dim milheight As Long, savedFrameHeight As Long
        Dim invisible_label As String = Nothing
        Dim RadioSize As System.Drawing.Size
        Dim lookupstringwidth As Long

        On Error GoTo ErrorPaint

        ' DPI is read straight from g here rather than through GetFormGraphics; both return the
        ' form's resolution.
        gDpiX = g.DpiX
        gDpiY = g.DpiY

        Dim start_vert As Long
        ' With cmdok at top 10 and height 25, start_vert is 40. An item at 720 twips on a 96 dpi
        ' screen then starts at 40 + 48 = 88.
        start_vert = theform.cmdok.top + theform.cmdok.height
        start_vert = start_vert + 5

        VarControlArray = Nothing
        VarControlArray = New ControlArray(theform)
        Dim controltop As Long, loc_controltop As Long
        Dim counter As Integer
        Dim i As Integer
        Dim controlleft As Long, loc_controlleft As Long
        Dim controlheight As Long
        Dim controlwidth As Long

        For counter = 1 To varcollection.Count
            theframe = Nothing
            controltop = start_vert + TwipsToPixels(gDpiX, gDpiY, varcollection(counter).top, "Y", theform)
            ' loc_controltop and loc_controlleft are working copies that move down as parts of the
            ' item are added. controltop and controlleft keep the item's origin for
            ' PlaceAtInvisibleLabel and for the edittype 21 button.
            loc_controltop = controltop

            controlleft = TwipsToPixels(gDpiX, gDpiY, varcollection(counter).left, "X", theform)
            loc_controlleft = controlleft

            controlheight = TwipsToPixels(gDpiX, gDpiY, varcollection(counter).height, "Y", theform)
            controlwidth = TwipsToPixels(gDpiX, gDpiY, varcollection(counter).width, "X", theform)
            labelwidth = controlwidth

            ' The caption height is the measured title width run through GetLabelHeight with
            ' 19-pixel rows, capped at the item's height. The HDC is taken inside the argument
            ' list and released only after GetLabelHeight returns.
            lookupstringwidth = GetStringWidth(varcollection(counter).title, g.GetHDC)

            labelheight = GetLabelHeight(19, controlheight, controlwidth, lookupstringwidth)

            g.ReleaseHdc()

            ' The working copies still equal the item origin at this point, so this call sets them
            ' to the values they already hold.
            PlaceAtInvisibleLabel(varcollection(counter).invisible_label, controlleft, controltop, loc_controlleft, loc_controltop, labelheight, labelwidth)

            ' edittype 21 gets no caption; its button is placed at the item origin further down.
            If varcollection(counter).edittype = 21 Then
            ElseIf PublicDeclares.de_public.accessoptions.UsingSAPI And varcollection(counter).edittype = 4 Then
                ' The SAPI caption is 7 pixels taller than a plain label. Only a plain label moves
                ' loc_controltop below itself.
                labelheight += 7
                VarControlArray.AddNewControl("sapilabel", Nothing, loc_controltop, loc_controlleft, labelheight, labelwidth, varcollection(counter).title, varcollection(counter).fieldname, "", varcollection, counter, maxlength, verticaloption, 0, controlname)
            Else
                VarControlArray.AddNewControl("label", Nothing, loc_controltop, loc_controlleft, labelheight, labelwidth, varcollection(counter).title, varcollection(counter).fieldname, "", varcollection, counter, maxlength, verticaloption, 0, controlname)
                loc_controltop = VarControlArray.thecontrol.top + VarControlArray.thecontrol.height + 1
            End If

            ' Here controlname is the title, whereas PaintVarsVertical uses the field name.
            controlname = varcollection(counter).title 'must exist

            If varcollection(counter).edittype = 18 Then 'must take into account cases where no labels are provided and adjust control position accordingly
                ' The textbox keeps the caption's height from labelheight and a GetBoxWidth width.
                ' With an invisible label it moves back to the caption's position.
                PlaceAtInvisibleLabel(varcollection(counter).invisible_label, controlleft, controltop, loc_controlleft, loc_controltop, labelheight, labelwidth)
                labelwidth = GetBoxWidth(varcollection(counter).length, controlwidth, 13, 50)
                VarControlArray.AddNewControl("textbox", Nothing, loc_controltop, loc_controlleft, labelheight, labelwidth, varcollection(counter).title, varcollection(counter).fieldname, "", varcollection, counter, maxlength, verticaloption, 0, controlname)
            ElseIf varcollection(counter).edittype = 6 Then
                'numberbox, textbox, and buttons only
                labelheight = controlheight - (loc_controltop - controltop)
                PlaceAtInvisibleLabel(varcollection(counter).invisible_label, controlleft, controltop, loc_controlleft, loc_controltop, labelheight, labelwidth)
                labelwidth = GetBoxWidth(controlwidth, controlwidth, 13, 50)
                ' The button's top comes from the caption's bottom whatever invisible_label holds,
                ' and the textbox goes straight under the button. Both use the item's left edge
                ' and the remaining height computed before.
                loc_controltop = VarControlArray.thecontrol.top + VarControlArray.thecontrol.height
                VarControlArray.AddNewControl("button", Nothing, loc_controltop, controlleft, labelheight, labelwidth, varcollection(counter).title, varcollection(counter).fieldname, "", varcollection, counter, maxlength, verticaloption, 0, controlname)
                labelwidth = GetBoxWidth(varcollection(counter).length, controlwidth, 13, 50)
                loc_controltop = VarControlArray.thecontrol.top + VarControlArray.thecontrol.height
                VarControlArray.AddNewControl("textbox", Nothing, loc_controltop, controlleft, labelheight, controlwidth, varcollection(counter).title, varcollection(counter).fieldname, "", varcollection, counter, maxlength, verticaloption, 0, controlname)
            ElseIf varcollection(counter).edittype = 30 Then
                'textbox and memobox only
                labelheight = controlheight - (loc_controltop - controltop)
                PlaceAtInvisibleLabel(varcollection(counter).invisible_label, controlleft, controltop, loc_controlleft, loc_controltop, labelheight, labelwidth)
                'be sure to double check this by import from other datasources
                VarControlArray.AddNewControl("memobox", Nothing, loc_controltop, loc_controlleft, labelheight, labelwidth, varcollection(counter).title, varcollection(counter).fieldname, "", varcollection, counter, maxlength, verticaloption, 0, controlname)
            ElseIf varcollection(counter).edittype = 10 Then
                PlaceAtInvisibleLabel(varcollection(counter).invisible_label, controlleft, controltop, loc_controlleft, loc_controltop, labelheight, labelwidth)
                labelwidth = GetBoxWidth(varcollection(counter).length, controlwidth, 13, 50)
                VarControlArray.AddNewControl("datebox", Nothing, loc_controltop, loc_controlleft, labelheight, labelwidth, varcollection(counter).title, varcollection(counter).fieldname, "", varcollection, counter, maxlength, verticaloption, 0, controlname)
            ElseIf varcollection(counter).edittype = 1 Then
                If InStr(varcollection(counter).additional_properties, "ENABLEONLY:") > 0 Then
                    maxdescrsinplace = Mid(varcollection(counter).additional_properties, InStr(varcollection(counter).additional_properties, "ENABLEONLY:"))
                    maxdescrsinplace = Mid(maxdescrsinplace, 12)
                    If InStr(maxdescrsinplace, ";") > 0 Then maxdescrsinplace = Mid(maxdescrsinplace, 1, InStr(maxdescrsinplace, ";") - 1)
                Else
                    maxdescrsinplace = Nothing
                End If
                ' As in the other branches, the control gets the height left below the caption.
                ' For controlheight 60 and a 19 pixel caption plus the 1 pixel gap, that is 60 -
                ' 20 = 40. It is computed before PlaceAtInvisibleLabel, so a control moved to the
                ' caption's place keeps the reduced height.
                labelheight = controlheight - (loc_controltop - controltop)
                PlaceAtInvisibleLabel(varcollection(counter).invisible_label, controlleft, controltop, loc_controlleft, loc_controltop, labelheight, labelwidth)
                ' A lookup count above de_public.switch_edittype1_listbox also forces the
                ' read-only combo box, as do svreadonly and view_only.
                If varcollection(counter).svreadonly Or view_only Or varcollection(counter).lookup.count > de_public.switch_edittype1_listbox Then
                    VarControlArray.AddNewControl("roCombobox", Nothing, loc_controltop, loc_controlleft, labelheight, labelwidth, varcollection(counter).title, varcollection(counter).fieldname, Nothing, varcollection, counter, maxlength, verticaloption, 0, controlname)
                Else
                    ' Otherwise a group box fills the remaining rectangle and holds the radios.
                    ' The first radio is 7 pixels from the top, and each next one sits directly
                    ' under the previous, 5 pixels from the left and 7 narrower than the item.
                    ' Each radio's height is GetRadioHeight with 16-pixel rows for its own text.
                    theframe = DirectCast(VarControlArray.AddNewControl("groupbox", Nothing, loc_controltop, loc_controlleft, labelheight, labelwidth, varcollection(counter).title, varcollection(counter).fieldname, Nothing, varcollection, counter, maxlength, verticaloption, 0, controlname), GroupBox)
                    For i = 1 To varcollection(counter).lookup.count
                        If i = 1 Then loc_controltop = 7 Else loc_controltop = VarControlArray.thecontrol.top + VarControlArray.thecontrol.height
                        loc_controlleft = 5
                        labelwidth = controlwidth - 7
                        labelheight = GetRadioHeight(16, controlheight, controlwidth, GetStringWidth(varcollection(counter).lookup(i).golookup, g.GetHDC))
                        g.ReleaseHdc()

                        ' Source and target are the same variables here, so this call leaves the
                        ' radio where it already is.
                        PlaceAtInvisibleLabel(varcollection(counter).invisible_label, loc_controlleft, loc_controltop, loc_controlleft, loc_controltop, labelheight, labelwidth)

                        If maxdescrsinplace <> Nothing Then
                            If Mid(maxdescrsinplace, i, 1) = "1" Then
                                VarControlArray.AddNewControl("radio", theframe, loc_controltop, loc_controlleft, labelheight, labelwidth, varcollection(counter).lookup(i).golookup, varcollection(counter).fieldname, i & "", varcollection, counter, maxlength, verticaloption, 0, controlname)
                            Else
                                VarControlArray.AddNewControl("disradio", theframe, loc_controltop, loc_controlleft, labelheight, labelwidth, varcollection(counter).lookup(i).golookup, varcollection(counter).fieldname, i & "", varcollection, counter, maxlength, verticaloption, 0, controlname)
                            End If
                        Else
                            VarControlArray.AddNewControl("radio", theframe, loc_controltop, loc_controlleft, labelheight, labelwidth, varcollection(counter).lookup(i).golookup, varcollection(counter).fieldname, i & "", varcollection, counter, maxlength, verticaloption, 0, controlname)
                        End If

                    Next
                    ' The group is then cut to 2 pixels below its last radio, replacing the height
                    ' it was created with.
                    theframe.Height = VarControlArray.thecontrol.top + VarControlArray.thecontrol.height + 2
                End If
            ElseIf varcollection(counter).edittype = 39 Or varcollection(counter).edittype = 40 Then
                labelheight = controlheight - (loc_controltop - controltop)
                PlaceAtInvisibleLabel(varcollection(counter).invisible_label, controlleft, controltop, loc_controlleft, loc_controltop, labelheight, labelwidth)
                VarControlArray.AddNewControl("externalcombobox", Nothing, loc_controltop, loc_controlleft, labelheight, labelwidth, varcollection(counter).title, varcollection(counter).fieldname, "", varcollection, counter, maxlength, verticaloption, 0, controlname)
            ElseIf varcollection(counter).edittype = 4 Then
            ElseIf varcollection(counter).edittype = 2 Then
                If InStr(varcollection(counter).additional_properties, "ENABLEONLY:") > 0 Then
                    maxdescrsinplace = Mid(varcollection(counter).additional_properties, InStr(varcollection(counter).additional_properties, "ENABLEONLY:"))
                    maxdescrsinplace = Mid(maxdescrsinplace, 12)
                    If InStr(maxdescrsinplace, ";") > 0 Then maxdescrsinplace = Mid(maxdescrsinplace, 1, InStr(maxdescrsinplace, ";") - 1)
                Else
                    maxdescrsinplace = Nothing
                End If
                ' Above de_public.switch_edittype2_listbox options, the item becomes a single list
                ' box filling the remaining rectangle, shown as rolistbox when read-only or
                ' view-only. Otherwise it gets one checkbox per option.
                If varcollection(counter).lookup.count > de_public.switch_edittype2_listbox Then
                    labelheight = controlheight - (loc_controltop - controltop)
                    PlaceAtInvisibleLabel(varcollection(counter).invisible_label, controlleft, controltop, loc_controlleft, loc_controltop, labelheight, labelwidth)
                    If varcollection(counter).svreadonly Or view_only Then
                        VarControlArray.AddNewControl("rolistbox", Nothing, loc_controltop, loc_controlleft, labelheight, labelwidth, varcollection(counter).title, varcollection(counter).fieldname, Nothing, varcollection, counter, maxlength, verticaloption, 0, controlname)
                    Else
                        VarControlArray.AddNewControl("listbox", Nothing, loc_controltop, loc_controlleft, labelheight, labelwidth, varcollection(counter).title, varcollection(counter).fieldname, Nothing, varcollection, counter, maxlength, verticaloption, 0, controlname)
                    End If
                Else
                    For i = 1 To varcollection(counter).lookup.count
                        ' Each checkbox goes 1 pixel below the previous control, starting under
                        ' the caption, at the item's full width. Its height comes from
                        ' GetCheckBoxHeight with 16-pixel rows for its own text.
                        loc_controltop = VarControlArray.thecontrol.top + VarControlArray.thecontrol.height + 1
                        labelheight = GetCheckBoxHeight(16, controlheight, controlwidth, GetStringWidth(varcollection(counter).lookup(i).golookup, g.GetHDC))
                        g.ReleaseHdc()

                        ' Only the first checkbox moves to the caption's place for an invisible
                        ' label; later ones stack below it.
                        If i = 1 Then PlaceAtInvisibleLabel(varcollection(counter).invisible_label, controlleft, controltop, loc_controlleft, loc_controltop, labelheight, labelwidth)

                        ' Read-only and view-only painting ignores the ENABLEONLY mask here as
                        ' well.
                        If varcollection(counter).svreadonly Or view_only Then
                            VarControlArray.AddNewControl("rocheckbox", Nothing, loc_controltop, loc_controlleft, labelheight, labelwidth, varcollection(counter).lookup(i).golookup, varcollection(counter).fieldname, i & "", varcollection, counter, maxlength, verticaloption, 0, controlname)
                        Else

                            If maxdescrsinplace <> Nothing Then
                                If Mid(maxdescrsinplace, i, 1) = "1" Then
                                    VarControlArray.AddNewControl("checkbox", Nothing, loc_controltop, loc_controlleft, labelheight, labelwidth, varcollection(counter).lookup(i).golookup, varcollection(counter).fieldname, i & "", varcollection, counter, maxlength, verticaloption, 0, controlname)
                                Else
                                    VarControlArray.AddNewControl("discheckbox", Nothing, loc_controltop, loc_controlleft, labelheight, labelwidth, varcollection(counter).lookup(i).golookup, varcollection(counter).fieldname, i & "", varcollection, counter, maxlength, verticaloption, 0, controlname)
                                End If
                            Else
                                VarControlArray.AddNewControl("checkbox", Nothing, loc_controltop, loc_controlleft, labelheight, labelwidth, varcollection(counter).lookup(i).golookup, varcollection(counter).fieldname, i & "", varcollection, counter, maxlength, verticaloption, 0, controlname)
                            End If

                        End If
                    Next
                End If
            ElseIf varcollection(counter).edittype = 7 Then 'no regional validation (textbox + spinner button)
                labelheight = controlheight - (loc_controltop - controltop)
                PlaceAtInvisibleLabel(varcollection(counter).invisible_label, controlleft, controltop, loc_controlleft, loc_controltop, labelheight, labelwidth)
                ' Number, time and date boxes take a GetBoxWidth width from the field length,
                ' together with the remaining height.
                labelwidth = GetBoxWidth(varcollection(counter).length, controlwidth, 13, 50)
                VarControlArray.AddNewControl("numberbox", Nothing, loc_controltop, loc_controlleft, labelheight, labelwidth, varcollection(counter).title, varcollection(counter).fieldname, "", varcollection, counter, maxlength, verticaloption, 0, controlname)
            ElseIf varcollection(counter).edittype = 9 Then
                labelheight = controlheight - (loc_controltop - controltop)
                PlaceAtInvisibleLabel(varcollection(counter).invisible_label, controlleft, controltop, loc_controlleft, loc_controltop, labelheight, labelwidth)
                labelwidth = GetBoxWidth(varcollection(counter).length, controlwidth, 13, 50)
                VarControlArray.AddNewControl("timebox", Nothing, loc_controltop, loc_controlleft, labelheight, labelwidth, varcollection(counter).title, varcollection(counter).fieldname, "", varcollection, counter, maxlength, verticaloption, 0, controlname)
            ElseIf varcollection(counter).edittype = 21 Then
                labelheight = controlheight - (loc_controltop - controltop)
                PlaceAtInvisibleLabel(varcollection(counter).invisible_label, controlleft, controltop, loc_controlleft, loc_controltop, labelheight, labelwidth)
                labelwidth = GetBoxWidth(varcollection(counter).length, controlwidth, 13, 50)
                ' No caption moved loc_controltop for edittype 21, so the remaining height equals
                ' the full item height. The button sits at the item origin with the item's full
                ' width.
                VarControlArray.AddNewControl("button", Nothing, controltop, controlleft, labelheight, controlwidth, varcollection(counter).title, varcollection(counter).fieldname, "", varcollection, counter, maxlength, verticaloption, 0, controlname)
            End If
        Next counter

        g.Dispose()
        Exit Sub

ErrorPaint:
        ' The message includes Err.Description, unlike the fixed text shown by the vertical
        ' painter.
        MsgBox("Painting medquest:" & Err.Description, MessageBoxIcon.Hand)
        g.Dispose()

    End Sub

    ''' <summary>
    ''' Computes a width for a text-like box from its field length. The start is fieldlen times
    ''' standardtextboxwidth; it is raised to minimumtextboxwidth if smaller and widened to the full
    ''' framewidth once it passes half of it. With the 13 and 50 used in this module and framewidth
    ''' 200: length 3 gives 39, raised to 50; length 5 gives 65; length 10 gives 130, above 100, so
    ''' 200. The minimum is checked first, so a framewidth below the minimum still yields the
    ''' minimum.
    ''' </summary>
    Function GetBoxWidth(ByVal fieldlen As Long, ByVal framewidth As Long, ByVal standardtextboxwidth As Long, ByVal minimumtextboxwidth As Long) As Long

        Dim previousboxwidth As Long
        previousboxwidth = fieldlen * standardtextboxwidth
        If previousboxwidth < minimumtextboxwidth Then GetBoxWidth = minimumtextboxwidth : Exit Function
        If previousboxwidth > framewidth Then GetBoxWidth = framewidth : Exit Function
        If previousboxwidth > framewidth * 0.5 Then GetBoxWidth = framewidth : Exit Function
        GetBoxWidth = previousboxwidth

    End Function
    ''' <summary>
    ''' Counts rows of standardlabelheight for a caption charlength pixels wide, plus a 10 pixel
    ''' allowance, in a box framewidth wide. It uses one row if the caption fits; otherwise the
    ''' whole number of widths plus one row for any remainder, capped at frameheight. Example:
    ''' 19-pixel rows, width 100, caption 150; 160 does not fit, and Int(1.6) = 1 plus a remainder
    ''' row gives 38. A framewidth of 0 reaches Mod 0 and raises a division error.
    ''' </summary>
    Function GetLabelHeight(ByVal standardlabelheight As Integer, ByVal frameheight As Integer, ByVal framewidth As Integer, ByVal charlength As Integer) As Integer
        Dim addrem, lbh As Integer
        'Note: there is something fundamentally fishy with this calculation.
        If charlength + 10 <= framewidth Then GetLabelHeight = standardlabelheight : Exit Function 'one line
        If (charlength + 10) Mod framewidth > 0 Then addrem = standardlabelheight Else addrem = 0
        lbh = standardlabelheight * Int((charlength + 10) / framewidth) + addrem
        If lbh > frameheight Then lbh = frameheight
        GetLabelHeight = lbh

    End Function
    ''' <summary>
    ''' Uses the same row idea without the 10 pixel allowance, but counts whole widths with CInt,
    ''' which rounds to the nearest integer with halves going to even. For 16-pixel rows, width 100
    ''' and text 150: CInt(1.5) = 2 plus a remainder row gives 48. Text 140 gives CInt(1.4) = 1 plus
    ''' 1, so 32. Text that fits in the width returns one row.
    ''' </summary>
    Function GetCheckBoxHeight(ByVal standardcheckboxheight As Integer, ByVal frameheight As Integer, ByVal framewidth As Integer, ByVal charlength As Integer) As Integer
        Dim addrem, lbh As Integer
        If charlength <= framewidth Then GetCheckBoxHeight = standardcheckboxheight : Exit Function 'one line
        If charlength Mod framewidth > 0 Then addrem = standardcheckboxheight Else addrem = 0
        lbh = standardcheckboxheight * CInt(charlength / framewidth) + addrem
        GetCheckBoxHeight = lbh

    End Function
    ''' <summary>
    ''' Uses the same arithmetic as GetCheckBoxHeight and sizes the radios of PaintVarsMedQuest's
    ''' option groups.
    ''' </summary>
    Function GetRadioHeight(ByVal standardradioboxheight As Integer, ByVal frameheight As Integer, ByVal framewidth As Integer, ByVal charlength As Integer) As Integer
        Dim addrem, lbh As Integer
        If charlength <= framewidth Then GetRadioHeight = standardradioboxheight : Exit Function 'one line
        If charlength Mod framewidth > 0 Then addrem = standardradioboxheight Else addrem = 0
        lbh = standardradioboxheight * CInt(charlength / framewidth) + addrem
        GetRadioHeight = lbh
    End Function

    ''' <summary>
    ''' Estimates a string's pixel width by asking GDI for the width of each character in the font
    ''' selected into lochandle and summing them, then cutting the total by 23 percent. Character
    ''' widths of 10, 20 and 70 give 100, returned as 77. An empty or Nothing string returns 0. Asc
    ''' supplies each character's code for the ANSI entry point. The caller must keep the handle
    ''' from Graphics.GetHdc until this returns and release it afterwards.
    ''' </summary>
    Function GetStringWidth(ByVal locstring As String, ByVal lochandle As Integer) As Integer
        Dim i, k As Integer
        Dim cWidth(0) As Integer
        Dim locchar As String
        k = Len(locstring)
        For i = 1 To k
            locchar = Mid(locstring, i, 1)
            ' First and last character are the same code, so exactly one width is written into
            ' cWidth(0) on each pass.
            GetCharWidth(lochandle, Asc(locchar), Asc(locchar), cWidth(0))
            GetStringWidth = GetStringWidth + cWidth(0)
        Next i

        'Note: this is the fudge factor, there has to be a better way!
        GetStringWidth = CInt(GetStringWidth - 0.23 * GetStringWidth)
    End Function

End Module
