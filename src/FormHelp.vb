''' <summary>
''' Builds a help document as RTF markup when the form loads, shows it in RichTextBox1 and writes a
''' copy to the application's startup folder. The Print button hands that saved file to the Windows
''' shell with the "print" verb. If that fails it tries the "open" verb, and if that also fails it
''' shows a message with the path. The path is built the same way in FormHelp_Load and
''' Button2_Click, so the form must have loaded, and the save must have succeeded, before printing
''' can work. Clicking a link in the text passes the link text to the shell, and Button1 closes the
''' form.
''' </summary>
Public Class FormHelp

    Public Sub New()
        ' The base Form is constructed first, so the designer's InitializeComponent can add
        ' controls to a fully set-up form before FormHelp_Load reads or writes RichTextBox1.
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    ''' <summary>
    ''' Handles MyBase.Load. Every step below runs under On Error Resume Next, so
    ''' a failure at any point is skipped and the form still opens.
    ''' </summary>
    Private Sub FormHelp_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        On Error Resume Next

        ' In VB.NET, a single As clause at the end of a Dim list types every name in the list, so
        ' all four variables are String. They start as Nothing until assigned.
        Dim rtfContents, strFilename, strFilenameAlt, strFilenameTmp As String
        ' Holds the primary display's full pixel width from Bounds, which includes the taskbar
        ' area rather than only the working area. The lng prefix notwithstanding, it is an
        ' Integer.
        Dim lngScreenWidth As Integer
        Dim lngScreenHeight As Integer


        ' Move the form to the top-left corner on small screens
        lngScreenWidth = System.Windows.Forms.Screen.PrimaryScreen.Bounds.Width

        ' The test catches widths up to 800 pixels. For example, an 800x600 primary screen gives
        ' 800 < 801, so the form moves to the corner. A 1024-wide screen fails the test and the
        ' form keeps whatever position it had.
        If lngScreenWidth < 801 Then
            ' Top and Left are screen coordinates of the form's outer edge, so 0,0 puts the window
            ' flush with the primary screen's top-left corner.
            Me.Top = 0
            Me.Left = 0
        End If


        ' Set up the help file for display and also place a copy in the application folder
        strFilename = Application.StartupPath & "\LorlaTra.rtf"
        ' Inside RTF a backslash starts a control word, so each backslash in the path is doubled
        ' to make it appear literally in the text. A count of -1 replaces every occurrence. For
        ' example, C:\Tools\LorlaTra.rtf becomes C:\\Tools\\LorlaTra.rtf. strFilename
        ' itself is used only to derive this value.
        strFilenameAlt = Replace(strFilename, "\", "\\", , -1, CompareMethod.Binary)

        ' This is the RTF header. It sets ANSI text with code page 1252 and a font table whose
        ' entry 0 is Arial. The color table starts with an empty entry 0 (auto color), then entry
        ' 1 at red 0, green 128, blue 128, then entry 2 at pure black. \pard resets paragraph
        ' formatting and \fs20 sets the body size, which RTF counts in half-points, so the body is
        ' 10 point. The outer group opened by "{\rtf1" stays open until the final "}" is appended.
        rtfContents = "{\rtf1\ansi\ansicpg1252\deff0\deflang1033{\fonttbl{\f0\fswiss\fcharset0 Arial;}}{\colortbl ;\red0\green128\blue128;\red0\green0\blue0;}\viewkind4\uc1\pard\f0\fs20\pard "
        ' \fs30 gives a 15-point title. \cf1 and \cf2 switch between color-table entries 1 and 2,
        ' so the title is teal and the text after it returns to black at 10 point. The same \cf1
        ' ... \cf2 pair highlights the program name throughout.
        rtfContents = rtfContents & "\fs30 \cf1 \par LorlaTra™ Help \cf2 \fs20 \par \par"
        ' Application.ProductVersion comes from the executing assembly's version attributes, so
        ' the displayed version follows the build without editing this text. \i and \i0 turn
        ' italics on and off around it.
        rtfContents = rtfContents & "\i Version " & Application.ProductVersion & " \i0 \par\par "

        ' \b and \b0 bracket bold text. The "Print" button described here is Button2, whose
        ' handler prints the file saved at the end of FormHelp_Load.
        rtfContents = rtfContents & "If you wish to \b print this document\b0, press the 'Print' button at the end of this document, "
        ' The doubled-backslash path is inserted here so that the reader sees the same folder the
        ' file is saved to. With single backslashes, RTF would read "\Tools" and similar segments
        ' as control words and drop them from the displayed text.
        rtfContents = rtfContents & "or open the " & strFilenameAlt & " file in WordPad or your word processor and choose Print from its File menu. \par \par "

        rtfContents = rtfContents & "The \cf1 LorlaTra \cf2 software must only be used for print orders submitted to LorlaTra – "
        rtfContents = rtfContents & "Bluebird Media Inc.  This software is supplied AS IS  without any liability or warranty, direct or indirect.  "
        rtfContents = rtfContents & "For complete terms of use please contact sales@labelorders.example.  \par \par "


        ' Headings use the same pattern of a larger \fs size, the heading text, then a return to
        ' \fs20 before \par. Leaving out the return would make the following paragraphs keep the
        ' heading size.
        rtfContents = rtfContents & "\fs30 Summary \fs20 \par \par "

        ' \li sets the left indent in twips and persists across \par until it is changed. Each
        ' step label must therefore reset the indent to 1 twip, about the margin, after the
        ' previous description's larger indent.
        rtfContents = rtfContents & "\li1 Step 1:      Open File: \par"
        ' 984 twips is about 0.68 inch (984 / 1440), which indents each step's description under
        ' its "Step n:" label. The spaces inside the labels above only pad the label text; they do
        ' not affect this indent.
        rtfContents = rtfContents & "\li984 Click on 'Open File' button and select the picture file for the CD label's background image (photo or your own art work or a background color, size is not imporant at this stage).\par \par "

        rtfContents = rtfContents & "\li1 Step 2:      Set Size of Picture: \par"
        rtfContents = rtfContents & "\li984 Set the size and section of the picture.  The size is set in the Picture Size (Zoom) (below the picture). \par \par "

        rtfContents = rtfContents & "\li1 Step 3:      Select Aspect of Picture: \par"
        rtfContents = rtfContents & "\li984 Move the picture into position.  The picture section is is moved into position by panning (grab and move the picture left, right, up and down while holding down left mouse button).\par \par "

        rtfContents = rtfContents & "\li1 Step 4:      Create Text and Graphics Inserts: \par"
        rtfContents = rtfContents & "\li984 Create, customize, insert and position text and artwork inserts.  Select one of six text inserts from the Text Inserts list.  "
        rtfContents = rtfContents & "Type the text, set font and text attributes (font, size, color, alignment), click on 'Insert/Update' button.  "
        rtfContents = rtfContents & "The text object appears in the upper-left corner of the picture. \par \par "

        rtfContents = rtfContents & "\li1 Step 5:      Postion the Text and Artwork Inserts: \par"
        rtfContents = rtfContents & "\li984 Drag text/artwork object to correct location on the picture. \par \par "

        rtfContents = rtfContents & "\li1 Step 6:      Review the Edited Picture: \par"
        rtfContents = rtfContents & "\li984 Click on 'Preview' button (or 'Test Print' button) and review the edited picture.  Return to main window and make any necessary changes. \par \par "

        rtfContents = rtfContents & "\li1 Step 7:      Save the Edited Picture: \par"
        rtfContents = rtfContents & "\li984 Click on 'Save' button to save the created picture.\par \par \par "

        ' The \li1 here carries into every following paragraph, so the whole detailed section
        ' starts at the margin.
        rtfContents = rtfContents & "\li1 Please read the text below for detailed instructions.\par \par \par "


        ' This repeats the margin indent before the Introduction heading. The text stays at \li1
        ' until the Font option paragraph switches to \li720.
        rtfContents = rtfContents & "\li1 "
        rtfContents = rtfContents & "\fs30 Introduction  \fs20 \par \par "


        rtfContents = rtfContents & "The \cf1 LorlaTra \cf2 software is ideally suited for the creation of photo-realistic artwork graphics used for CD and DVD printing.  "
        rtfContents = rtfContents & "Typically you start with a JPEG or TIFF image (photo or your own art work that will become the background "
        rtfContents = rtfContents & "for the CD label, or a solid or gradient background color).  "
        rtfContents = rtfContents & "You enlarge the picture, determine the precise area that you wish to print on the CD, "
        rtfContents = rtfContents & "add some text and graphics items and save the edited picture as a new JPEG or TIFF file, ready to submit to LorlaTra for printing on CDs.  \par \par "

        rtfContents = rtfContents & "For complex graphics creations and effects,(such as smoothing, sharpening, embossing, diffusing, color blending, gradient "
        rtfContents = rtfContents & "colors, masking), you should create or pre-process the picture with a specialized graphics-editing program.  "
        rtfContents = rtfContents & "If you create the the CD label gaphics with another graphics editing program, you should load and then re-save the created graphics in LorlaTra "
        rtfContents = rtfContents & "software before you submit it for CD printing.     \par \par "

        rtfContents = rtfContents & "The final location and size of the text and graphics object may vary slightly from the rendering on the screen (the text around the rim, "
        rtfContents = rtfContents & "if added, may vary significantly).  \b It is important that you carefully review the edited picture ('Preview' and/or 'Test Print' buttons) "
        rtfContents = rtfContents & "before you submit the file for CD printing.  \b0 \par \par \par "

        ' Major section headings use \fs30 at 15 point. The subsections later use \fs25 at 12.5
        ' point with underlining, which gives two visual levels.
        rtfContents = rtfContents & "\fs30 Installation \fs20 \par \par "

        rtfContents = rtfContents & "\cf1 LorlaTra \cf2 is programmed with Microsoft's new .NET framework and thus requires the Microsoft "
        rtfContents = rtfContents & "Framework runtime.  If you have a recent operating system (for example XP) then you probably already have "
        rtfContents = rtfContents & "the .NET Framework runtime files on your system.  "
        rtfContents = rtfContents & "If you don't have the .NET Framework, you can download it (free) from the Microsoft webpage.  "
        rtfContents = rtfContents & "For the current download link please go to www.labelorders.example (Download menu).  "
        ' This statement continues onto the next line without " _" because VB allows an implicit
        ' line continuation after the & operator. The two pieces still form one string expression.
        rtfContents = rtfContents & "You don't know if the .NET Framework on your system? Simply try to install LorlaTra; the system will tell you " &
               "if the .NET Framework is missing. "

        rtfContents = rtfContents & "The LorlaTra software is compatible with Windows 98/Me/XP/NT4/2000 (but not Win95).  "
        rtfContents = rtfContents & "For good performance you should have a minimum of 256MB of memory on your computer.  \par \par "

        rtfContents = rtfContents & "To install the software (after you have ensured that the Microsoft .NET Framework is on your system), "
        rtfContents = rtfContents & "simply double-click on the LorlaTra.msi file (setup_lorlatra.exe file) and follow the prompts.  "
        rtfContents = rtfContents & "After the software is installed you will find it in the Start -> Programs (click on the Start button in the "
        rtfContents = rtfContents & "lower left corner and select Programs).  If you need to re-install the software, the latest version can be "
        rtfContents = rtfContents & "downloaded from the www.labelorders.example webpage.  \par \par \par "

        rtfContents = rtfContents & "\fs30 Start a New CD Label Project  \fs20 \par \par "

        ' Lines ending in " _" continue one statement, so each such block is a single
        ' concatenation appended to rtfContents in one assignment. The curly quotes in this text
        ' are literal characters rather than RTF escapes.
        rtfContents = rtfContents & "Launch the \cf1 LorlaTra \cf2 program.  Simply go to the folder where you placed the \cf1 LorlaTra " & _
               "\cf2 program, and double-click on the file.  The program opens with most options disabled (dimmed).  The only options available are ‘Open " & _
               "File’ and ‘Help’. \par \par "

        rtfContents = rtfContents & "Click on the ‘Open File’ button.  \par \par "

        rtfContents = rtfContents & "From the dialog window select the image file that you wish to use as the background for the CD printing. This can be a digital " & _
               "photograph or your own art work (scanned or created with your favorite graphics software) in JPEG, TIFF or other graphics format.  Click on OK " & _
               "button.  If you create your own artwork, the image should be a square of at least 2834x2834 pixels (4.725 inches) at a resolution of 600x600.  " & _
               "Alternatively, if you prefer to use a solid or gradient background color, see 'Background Color' section below.  "
        rtfContents = rtfContents & "In any case, if you create the artwork with your own software you should load, view and save it in the LorlaTra software and submit the LorlaTra graphics file for printing.  Only the LorlaTra graphics file will show you what the CD will look like.   " & _
               "The picture will appear somewhat larger than the size of a CD, due to the display resolution of the screen; do not be concerned about it.  " & _
               "(If you want to open a previous saved project open the file (file with a .cpx extension).  \par \par "

        ' The nested "\par \par" sequences inside this one statement start new paragraphs without
        ' a new assignment. A single concatenation can therefore hold several paragraphs of the
        ' document.
        rtfContents = rtfContents & "Now, specify the precise section of the picture that you wish to print on the CD.  Use the Picture Size (Zoom) pull-down " & _
               "list and the +/- buttons below the picture to enlarge or reduce the picture, (or type in the size value and press the Enter key), but the " & _
               "picture cannot be reduced to a size smaller that the width or height of the CD. With your mouse (left mouse button depressed) 'grab' and drag " & _
               "the picture in any direction until the section appearing in the frame represents the " & _
               "picture that you want to use as the background for CD printing.  " & _
               "Be mindful of the fact that the hub area has non-printable center " & _
               "hole. The picture cannot be dragged outside the CD's area.  Once you have defined the exact area, check the Locked checkbox (optional).  " & _
               "\par \par Please note that any area left blank will appear as white on the printed CD.  All our CDs and DVDs have a white color base, so " & _
               "blank areas are white, not silver, and can be written on with a marker. \par \par You can insert up to six text objects, two artwork " & _
               "inserts and text around the top rim. \par \par \par "


        rtfContents = rtfContents & "\fs25 \ul Text Inserts \ul0 \fs20 \par \par "

        rtfContents = rtfContents & "It is always a good idea to save the work periodically. If for any reason you lose the work, you can re-load it from the Open File " & _
               "menu (select the file with a .cpx extension name).  To save the work, click on the Save button.  In the dialog window select the " & _
               "folder and give the saved file a meaningful name.  You should always use JPEG as the output format. The Save will create and save the " & _
               "edited picture and also create a LorlaTra master file (.cpx file).  \par \par "

        rtfContents = rtfContents & "You can insert up to six text objects.  Check the ‘Text Insert 1’ checkbox for the first text insert. " & _
               " In the white text box, type the text that you wish to add to the picture.  " & _
               "The text does not wrap; to start a new line you must press the Enter key. " & _
               "\par \par Since the typical computer screen has a low 96x96 resolution, the text on the screen will appear at " & _
               "a low resolution (jagged).  The actual print file will be at a much higher resolution (300x300 to 600x600) " & _
               "and the text will thus be printed at a far better quality.  So, please ignore the low text quality shown on the screen.  " & _
               "Click on the 'Preview' button and review the actual print quality in the 'Display Full Detail' option, or " & _
               "click on 'Test Print' button.  \par \par The following formatting options are available:  \par \par "

        ' 720 twips is half an inch. This indent applies to the Font, Color, Alignment, Opacity
        ' and Shadow paragraphs because none of them changes \li. The Insert/Update paragraph
        ' resets it with \li1.
        rtfContents = rtfContents & "\li720 \b Font: \b0 Click on the Font button and select the font name, size, bold and italic properties.  Click " & _
               "on OK in the Font dialog.  The text in the text box will reflect the new font properties.  Underline is not available.  \par \par "


        ' No \li appears here, so the Color paragraph inherits the 720-twip indent set for Font.
        rtfContents = rtfContents & "\b Color: \b0 Click on the Color button and select the color (fixed colors of custom colors.  Click on OK in the " & _
    "Color dialog.  The text in the text box will reflect the selected color.  Light colors (expecially light blue) may be printed on the CD at a lighter shade than specified.  " & _
    "\par \par "


        rtfContents = rtfContents & "\b Alignment: \b0 Select the option from the Alignment pull-down list: \par \par "

        ' The leading spaces are literal text inside the already indented paragraph, which pushes
        ' these list entries further right than the \li720 option headings. Single \par after each
        ' keeps the three entries as tight consecutive lines.
        rtfContents = rtfContents & "      Left Aligned (default)  \par "

        rtfContents = rtfContents & "      Right Aligned  \par "

        rtfContents = rtfContents & "      Centered  \par \par "

        ' This note ends with a double \par like the option paragraphs around it, so the next
        ' option keeps the same spacing.
        rtfContents = rtfContents & "      The alignment options are effective only for multi-line text; they have no effect on single-line text.  \par \par "


        ' This paragraph keeps the 720-twip indent. \b0 directly after the colon, with no space
        ' before it, still works because RTF control words end at the first non-letter character.
        rtfContents = rtfContents & "\b Opacity:\b0  Select the opacity (100% to 10%) from the Opacity pull-down list.  100% opacity (default) prints in solid color " & _
               "and the picture behind the letters are totally obscured.  10% opacity prints the letters with high transparency and you will see the background " & _
               "picture thru the letters.  \par \par "

        rtfContents = rtfContents & "\b Shadow:\b0  If there is little or no contrast between the background color and the text, check the 'Shadow' " & _
               "checkbox.  The Shadow option will add a gray shadow to the text to separate it our from the background.  \par \par "


        ' \li1 closes the indented block of formatting options, and the rest of the Text Inserts
        ' section returns to the margin.
        rtfContents = rtfContents & "\li1 After you have set the text options and properties, click on the Insert/Update button.  The text appears in the upper-left " & _
               "corner of the picture.  With your mouse (left mouse button depressed) move the text image to the desired location.  " & _
               "Never place the text too close to the borders (outer rim or inner ring).  " & _
               "While the end product should be close to the presentation on the screen, there may be minor differences in placement and length of text.  " & _
               "\par \par "

        rtfContents = rtfContents & "If you place an objects close to another object it will be partially hidden.  As you will see in the picture preview (click on 'Preview' " & _
                      "button, the inserts will be correctly layered and rendered in the final output. \par \par "

        rtfContents = rtfContents & "Optionally, click on the 'Lock' checkbox (below the white text field where you just entered the text).  This will lock the" & _
               " position of the individual insert text object so that you do not accidentally move it.  You can unlock it at any time. \par \par "


        rtfContents = rtfContents & "Repeat the procedure for the other text inserts (Text Insert 2 to Text Insert 6). \par \par "


        rtfContents = rtfContents & "Once you have created all the text inserts, you can edit the text of the individual items.  Simply check the relating Text " & _
               "Insert checkbox or click on the text image in the picture.  Make your changes in the text, font, color, alignment and opacity, then " & _
               "click on the Insert/Update button.  \par \par "


        ' This paragraph cites 0 to about 500 as the on-screen coordinate range. It is user-facing
        ' text only and is not computed here.
        rtfContents = rtfContents & "If you cannot find a text object in the picture (it may be invisible if the text is black and sits on a dark surface, " & _
               "or it may be hidden behind another text or graphics object), click on the relating Text Insert checkbox and read the x-y coordinates " & _
               "just below the ‘Open File’ button.  The coordinate values are 0 in the upper left corner to approximately 500 in the lower right " & _
               "corner (x is the horizontal axis, y is the vertical axis).  If you still cannot find it, change the color of the text, " & _
               "or as a last resort, delete the text object and create it again. " & _
               "If you require more than six text objects, you should insert the first six items, then save the picture as an intermediate file, " & _
               "open the intermediate file and add more text items. \par \par "


        ' The triple \par leaves an extra blank line before the next subheading. Each subsection
        ' ends this way to separate it visually.
        rtfContents = rtfContents & "The selected text object can be deleted by pressing the 'Delete' button. \par \par \par "


        ' This uses the same \fs25 underlined subheading pattern as Text Inserts, so both
        ' subsections look alike.
        rtfContents = rtfContents & "\fs25 \ul Artwork Inserts \ul0 \fs20 \par \par "

        rtfContents = rtfContents & "The process of inserting graphics artwork (for example a logo) is similar.  You can insert up to two images.  " & _
               "The images must be small and you should be careful not to place images on top of text inserts.  " & _
               "If you create your own artwork, use a resolution of 300x300 or 600x600 and avoid anti-antialiasing. " & _
               "To insert a graphics object, check the ‘Graphics 1’ checkbox. \par \par "

        ' Size values such as 1.5 or 1.5x2.5 described here belong to the main window's Size
        ' field. This form only displays the explanation.
        rtfContents = rtfContents & "Click on ‘Select File’ button.  Select the graphics file (typically a BMP file, but can be other format as well).  " & _
               "Click OK.  The graphics file is displayed at the upper left corner in the picture field.  " & _
               "By default, the graphics image is displayed at the original size.  " & _
               "To enlarge or reduce the size, change the value in the Size field.  The value of 1 (default) represents the original size; " & _
               "1.5 (for example) is 1.5 times the original size, " & _
               "or 0.25 is a quarter of the original size.  You can enter both the width and height with an entry such " & _
               "as 1.5x2.5, although this will likely result in a distorted image, unless the graphics file represents a flat color.  After you " & _
               "change the size, click on the OK button next to the Size field. \par \par "

        rtfContents = rtfContents & "In the Transparency drop-down list, you can specify what color should be transparent.  " & _
               "If you want the entire graphics file to be opaque (not transparent), select ‘Opaque’ (default).  For example, if " & _
               "you insert a black logo on a white background and you wish the white background to be transparent, select ‘Transparent:White. " & _
               "\par \par To redisplay the graphics image click on Insert/Update. \par \par The graphics image can be positioned in the picture " & _
               "by dragging it with the mouse (left mouse button depressed).  In edit mode, the graphics image may be covered partially or fully " & _
               "by another graphics object or a text object.  The movable text and graphics images are simply floating objects.  When printing, the " & _
               "graphics are printed first, then the text is printed on top. \par \par "

        rtfContents = rtfContents & "If you place an objects close to another object it will be partially hidden.  As you will see in the picture preview " & _
                      "(click 'Preview' button), the inserts will be layered and rendered (in the order of the " & _
                      "objects) in the final output. \par \par "

        rtfContents = rtfContents & "Repeat the process for the second graphics image. \par \par "
        rtfContents = rtfContents & "If you require more than two graphics objects, you should insert the first two items, " & _
               "then save the picture as an intermediate file, " & _
               "open the intermediate file and add more graphics items. \par \par"

        rtfContents = rtfContents & "The graphics image can be deleted by clicking on the Delete button. \par \par \par "


        ' Rim Text follows the same subheading markup. The body stays at \li1 because no indent
        ' has been set since the Insert/Update paragraph.
        rtfContents = rtfContents & "\fs25 \ul Rim Text \ul0 \fs20 \par \par "

        rtfContents = rtfContents & "You can also print around the upper rim of the CD.  The options are limited:  the font is 8.25 and the text can only be white, " & _
               "black or gray. \par \par Enter the text in the Rim Text box.  " & _
               "Specify the print position in the ‘Position (Clock)’ pull-down list.  The start print position uses the clock dial model, for " & _
               "example 9:00 starts printing at the extreme left of the circle printing upwards towards 12 o’clock. \par \par "


        ' This statement ends mid-paragraph without \par, so the next concatenation continues the
        ' same paragraph on the same line.
        rtfContents = rtfContents & "If you select a positive hour value (e.g. 10:00) the printing will be clock-wise, typically around the upper curvature.  " & _
               "If you select a negative hour value (e.g. -8:00) the text is printed counter-clockwise, typically around the lower curvature. " & _
               "If you select a positive hour value, the hour on the dial represents the location of the first character; for negative values it represents " & _
               "the last printed character.  To refine the print position, pad the text string with spaces (spaces in front of the text for clock-wise " & _
               "oriented text or spaces at end of text for counter-clockwise oriented text). \par \par Because of the small font used and the low resolution " & _
               "of your screen, the text is barely readable.  "


        rtfContents = rtfContents & "The final output file will have a much better resolution, as you will see if you click on the " & _
               "'Preview' button or 'Test Print' (select the 'Display Full Detail in the Preview window).  Size and length of the text may vary in the final version; " & _
               "it is important that you run and carefully review it in Preview or Test Print. " & _
               "Ensure that the text does not extend beyond 6 o'clock.  There is no option to print in the lower half-circle.  The rim text can be excluded " & _
               "from the Jewel case inserts.  See section on 'Saving the File' below.   " & _
               "Press 'Insert/Update' button.  " & _
               "Click the White checkbox to print in white.  " & _
               "To remove the text, simply delete the text and press Insert/Update again. \par \par \par "

        ' Shapes begins another underlined 12.5-point subsection. Its two paragraphs use only \par
        ' for structure.
        rtfContents = rtfContents & "\fs25 \ul Shapes (Other Inserts) \ul0 \fs20 \par \par "

        rtfContents = rtfContents & "From the Shapes menu you can create simple shapes, such as, lines, rectangle areas, boxes, ellipses (circles and ovals).  " & _
               "The shapes that are created in the Shapes menu are not automatically inserted into the picture.  " & _
               "In the Shapes window, select the type of shape that you want to create, specify the size in inches (combined width and height must " & _
               "not exceed 7.5 inches), choose the color, select the thickness (for lines, squares and circles) and click on 'OK Create' button.  " & _
               "The shape " & _
               "is displayed for your review.  To save the created shape click on the 'Save' button.  Then, return to the LorlaTra main window " & _
               "and insert the shape that you created. \par \par "


        rtfContents = rtfContents & "Important: After you have created the shapes you must save them as graphics files, " & _
               "then go back to the main LorlaTra window and insert them into the picture " & _
               "(Artwork Inserts, Graphics Inserts 1 or 2). \par \par "


        rtfContents = rtfContents & "If you intend to insert large shapes (such as a rectangle) into the picture and add text objects on top of the shapes it is strongly " & _
               "recommended that you employ a " & _
               "two-step method.  (Without the two-step method, while in the edit mode, the text inserts may be hidden behind the shapes or may not be " & _
               "correctly rendered and cause confusion.  To see the correct rendering, you need to click on the 'Preview' button.)  " & _
               "Step 1:  Insert, size and " & _
               "position the shapes in the picture, then save the edited picture as an intermediate file (click on 'Save' button).  " & _
               "Step 2: Click on 'Clear' button and open the intermediate picture file that you created and saved in Step 1.  Now add your text inserts. " & _
               "\par \par \par "


        ' Two subheadings are emitted back to back, with nothing between them but their own \par
        ' pairs.
        rtfContents = rtfContents & "\fs25 \ul Finally... \ul0 \fs20 \par \par "

        rtfContents = rtfContents & "\fs25 \ul Save the Files \ul0 \fs20 \par \par "

        rtfContents = rtfContents & "To complete, click on the \b Save \b0 button again.  The Save will create and save the edited picture file.  In the dialog, " & _
               "select the folder and give the print file a meaningful name.  For photo-based images, you should always use JPEG as the output format.  " & _
               "JPEG provides by far the best compression. " & _
               "(If your CD label artwork consists only of solid colors, you may want to save the file in TIFF format, but JPEG is always advised.)  If you " & _
               "wish to create a file for printing jewel case inserts, create two separate files; the first file for the CD label, as explained above, " & _
               "and the second file for the jewel case insert.  For the jewel case insert file use the Save option from the File menu, and use a distinctive " & _
               "different name for the jewel case insert file.   \par \par "


        rtfContents = rtfContents & "To see the final edited picture in detail click on the \b 'Preview' button \b0. \par \par "

        rtfContents = rtfContents & "Make any necessary adjustments to the picture, then re-save ('Save button') and review the picture again ('Preview' button), " & _
               "until you are satisfied. \par \par "

        rtfContents = rtfContents & "Finally, before you submit the picture for CD printing, click on the \b 'Test Print' \b0 button.  Select your printer and " & _
               "print the created picture to paper.  Review the printed picture carefully.\par \par \par "


        ' This subsection follows the closing steps rather than preceding them, so the help shows
        ' the Background Color procedure as an alternative at the end.
        rtfContents = rtfContents & "\fs25 \ul Background Color (instead of a photographic image) \ul0 \fs20 \par \par "

        rtfContents = rtfContents & "Instead of a photographic background you " & _
               "can create a solid or gradient color background.  'Gradient' means a smooth transition from a solid color to near-white.  " & _
               "Click on the 'Shapes' menu, " & _
               "select 'Create Shapes' and from the 'Types of Shapes' pull-down list select one of the Background Color options.  Click on the 'Color' button " & _
               "and specify the color; always specify a dark color.  Click on 'Save' button, give a meaningful file name and press OK. " & _
               "Return to the LorlaTra " & _
               "window, click on the Open button and select the background color file you just created (probably a .bmp graphics type)  " & _
               "Now insert the text and graphics objects as you would if you had used a photo image as a background. \par \par " & _
               "Please note that any area left blank will appear as white on the printed CD.  All our CDs and DVDs have a white color base, so " & _
               "blank areas are white, not silver, and can be written on with a marker. \par \par \par "

        ' \b ... \b0 highlights the button name, matching how Save, Preview and Test Print are
        ' shown above.
        rtfContents = rtfContents & "To clear the LorlaTra window " & _
               "(without saving the entries), click on the \b Clear \b0 button. \par \par "


        rtfContents = rtfContents & "For instructions on submitting the print order to \cf1 LorlaTra \cf2 please click on 'Send Order' button " & _
               "or go to www.labelorders.example, click on 'Order'. \par \par \par "

        ' The last major heading uses the same 15-point pattern as Installation and Introduction.
        rtfContents = rtfContents & "\fs30 Technical Support \fs20 \par \par "

        rtfContents = rtfContents & "Please visit www.labelorders.example/faq.html \par \par "
        rtfContents = rtfContents & "Copyright 2002-2003 Sam Porter.  All Rights reserved. \par "
        ' This text contains no control words apart from \par, so it takes the current formatting,
        ' which is 10-point black at the margin.
        rtfContents = rtfContents & "LorlaTra and DVDPrintExpress are trademarks of Bluebird Media Inc. " & _
               "\par \par "
        ' This brace closes the group opened by "{\rtf1" in the header. With an unbalanced group,
        ' assigning the string to the Rtf property can raise an error, which On Error Resume Next
        ' would skip, leaving the box without the help text.
        rtfContents = rtfContents & "}"


        ' Load the formatted help file
        RichTextBox1.Rtf = rtfContents

        ' Force a screen refresh
        Application.DoEvents()


        ' Save a copy for the print function
        On Error Resume Next
        ' The path is rebuilt with the same expression as strFilename and as DocFilename in
        ' Button2_Click. All three must stay identical, or printing will look for a file that was
        ' never written.
        strFilenameTmp = Application.StartupPath & "\LorlaTra.rtf"
        ' With a single path argument, SaveFile writes the box's contents in RTF format and
        ' overwrites any existing file. The file is therefore regenerated on every load from what
        ' was actually displayed. If the startup folder cannot be written, the error is skipped
        ' and Button2_Click later falls back to its messages.
        RichTextBox1.SaveFile(strFilenameTmp)
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' Close raises the form's closing events and disposes it if it was shown modelessly. This
        ' handler adds no other cleanup.
        Me.Close()
    End Sub

    Private Sub RichTextBox1_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkClickedEventArgs) Handles RichTextBox1.LinkClicked
        ' The clicked link's text goes to the shell with the "open" verb, so its registered
        ' handler opens it. The show value 1 is the same one Button2_Click uses. The return value
        ' is ignored, so a failed open gives no feedback.
        ShellExecute(0, "open", e.LinkText, "", "", 1)
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click

        ' If ShellExecute itself raises an error, such as one from the declared call, execution
        ' continues at the next line. rtn then keeps its last value, starting from 0, which counts
        ' as failure in the checks below.
        On Error Resume Next

        ' The value 1 is passed as the show-window argument to both shell calls below. The name is
        ' used only as a label for that value.
        Const SW_SHOW = 1
        ' This must equal the path FormHelp_Load saved to, so the file printed is the RTF the user
        ' has just been shown.
        Dim DocFilename As String
        ' ShellExecute returns a value greater than 32 on success and 32 or less on failure. For
        ' example, a return of 31 means no application is associated with the verb. Every branch
        ' below tests only against that 32 boundary.
        Dim rtn As Integer


        ' Must match the file written by FormHelp_Load. If that file was never written, both shell
        ' calls fail and the last message is shown.
        DocFilename = Application.StartupPath & "\LorlaTra.rtf"

        ' Print
        ' Empty strings rather than vbNullString: Mono cannot copy a null String back from a Declare.
        rtn = ShellExecute(0&, "print", DocFilename, "", "", SW_SHOW)

        ' Open
        If rtn < 33 Then
            ' This runs only when the print attempt returned 32 or less (the test is rtn < 33).
            ' The same file is then opened instead, and a new return value replaces the old one in
            ' rtn.
            rtn = ShellExecute(0&, "open", DocFilename, "", "", SW_SHOW)
            ' A value above 32 means the open succeeded. The user has a document window to print
            ' from, so this form steps aside and explains what to do.
            If rtn > 32 Then
                ' The form moves to the back of the z-order so it does not cover the application
                ' that just opened the file.
                Me.SendToBack()
                ' MsgBox is modal, so the handler waits here until the user dismisses the message.
                MsgBox("Cannot print directly.  The file has been opened in WordPad or your word processor.  Please request the print from the File menu.")
                ' Leaving here keeps the second, more general message from also appearing after a
                ' successful open.
                Exit Sub

            End If

            ' This is reached only when both print and open returned 32 or less. The full path is
            ' shown so the user can open the file by hand. When the print itself succeeds, no
            ' message is shown at all.
            MsgBox("Cannot print directly.  Please open the " & DocFilename & " file in WordPad or your word processor and request a Print from the File menu.")
        End If


    End Sub

End Class
