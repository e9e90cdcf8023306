Imports DorvaBex
Imports System.Net

''' <summary>
''' Each member appends one fixed HTML fragment at the stream's current position. Most fragments
''' leave tags open or close tags opened elsewhere, so the page is well formed only when the calls
''' run in document order and every opened element is closed by a later call. fileStream is passed
''' ByRef but never reassigned, so the caller's variable still refers to the same stream. Nothing
''' here flushes, seeks or closes it.
''' </summary>
Public Class GenerateReportHelper

    ''' <summary>
    ''' Opens the block that every clause list item sits in. Pair it with exactly one
    ''' CloseAccordion. The .custom-accordion ul rules match any ul below the div, not only the
    ''' direct child. A second list nested inside would therefore also lose its bullets, padding and
    ''' margin.
    ''' </summary>
    Public Shared Sub OpenAccordion(ByRef fileStream As IO.FileStream)
        ' The buffer is replaced for each fragment. GetBytes returns a new array sized exactly to
        ' the encoded text, so bytes.Length is always the number of bytes to write. No leftover
        ' tail from an earlier fragment can reach the file.
        Dim bytes As Byte()
        ' The True argument only affects GetPreamble. GetBytes never includes a byte order mark,
        ' so none of these writes puts a BOM into the middle of the file. Any BOM at the start of
        ' the file has to come from the code that creates the stream.
        Dim encoding = New System.Text.UTF8Encoding(True)


        ' The div and ul stay open after this call, and CloseAccordion writes the matching closes.
        ' Every list item written in between becomes a child of this ul. The class name must stay
        ' custom-accordion, since all the accordion rules in GetHeadTag select on it.
        bytes = encoding.GetBytes("
                         <div class=""custom-accordion"">
                    <ul>
")
        ' The length passed to Write is the byte count, not the character count. The two differ as
        ' soon as a fragment holds non-ASCII text.
        fileStream.Write(bytes, 0, bytes.Length)

    End Sub

    ''' <summary>
    ''' Ends the block that OpenAccordion started. Every PrintClauseList call must come before this
    ''' one. A list item written afterwards lands outside the ul, where the .custom-accordion ul li
    ''' rules no longer match, and its toggle checkbox loses its styling.
    ''' </summary>
    Public Shared Sub CloseAccordion(ByRef fileStream As IO.FileStream)
        ' Each method declares its own buffer and encoder, and the class has no fields. The
        ' members therefore share nothing but the stream, and calls are linked only by the order
        ' in which their fragments land.
        Dim bytes As Byte()
        Dim encoding = New System.Text.UTF8Encoding(True)


        ' Closes the ul before the div, the reverse of OpenAccordion. If this is called without
        ' that call, or twice, the tags no longer pair up and the layout after it shifts.
        bytes = encoding.GetBytes("
                                            </ul>
                </div>
")
        ' The fragment begins with a line break, and the closing tags carry leading spaces, so the
        ' file stays readable in a text editor. Whitespace between these end tags does not render,
        ' so changing it leaves the page unchanged.
        fileStream.Write(bytes, 0, bytes.Length)

    End Sub

    ''' <summary>
    ''' The plain form writes the code and title separated by one space, so code "X1" with title
    ''' "Doors" gives "X1 Doors". The span takes its look from the .custom-accordion p span rule
    ''' only while it sits inside a p within the accordion.
    ''' </summary>
    Public Shared Sub PrintClauseListItem(clause As MappedItemForReport, ByRef fileStream As System.IO.FileStream, spec As Specification)
        ' The output is inline span text, not a block element. Each clause gets its own padded row
        ' only because the accordion rules give each span block display, 10px padding and a bottom
        ' border. Without the surrounding p, consecutive clauses would run together on one line.
        Dim bytes As Byte()
        ' The encoder is created without the throw-on-invalid flag. An unpaired surrogate in a
        ' title is therefore written as the replacement character instead of raising an exception
        ' partway through the page.
        Dim encoding = New System.Text.UTF8Encoding(True)

        ' Only Nothing selects the plain form. An empty but non-null collection still takes the
        ' Else branch and prints "Used by:" with no systems after it.
        If clause.SystemBelongsTo Is Nothing Then
            ' HtmlEncode runs over the joined text, so markup characters in either part are
            ' escaped. For example, a title of Frame & Glass <A> is written as Frame &amp; Glass
            ' &lt;A&gt;. The space between code and title passes through encoding unchanged. The
            ' span tags around the text are added after encoding, so they stay real markup.
            bytes = encoding.GetBytes(vbNewLine & "<span>" & WebUtility.HtmlEncode(clause.QUAVOVEXCode & " " & clause.Title) & "</span>" & vbNewLine &
                                             "                            ")
            ' This branch opens and closes its span in one fragment, so it needs no follow-up
            ' write. The caller can go straight on to the next clause or to the closing p.
            fileStream.Write(bytes, 0, bytes.Length)

        Else

            ' Both the outer span and the inner used-by span are left open here. The loop adds
            ' entries inside the inner one, and the final write closes both. If a Write throws
            ' between these calls, the file is left with the spans unclosed.
            bytes = encoding.GetBytes(String.Format(vbNewLine & "                    <span>{0} {1}</br><span class=""used-by"">Used by:" & vbNewLine &
                                             "                            ", WebUtility.HtmlEncode(Convert.ToString(clause.QUAVOVEXCode)), WebUtility.HtmlEncode(Convert.ToString(clause.Title))))
            ' Code and title are encoded one by one and passed as Format arguments. Braces in the
            ' data therefore reach the output unchanged, because String.Format parses only the
            ' format string. The used-by span is the outer span's last child element, so the
            ' last-child rule removes its bottom border. Its class rule overrides the inherited
            ' 16px size with 14px through !important.
            fileStream.Write(bytes, 0, bytes.Length)


            ' Systems are written in whatever order the collection enumerates them, because
            ' nothing here sorts them.
            For Each sys In clause.SystemBelongsTo
                ' Each pair prints Value before Key, separated by a space. For example, Key "K"
                ' with Value "V" gives "V K". The break tag in front of each entry puts it on its
                ' own line under "Used by:".
                bytes = encoding.GetBytes(String.Format(vbNewLine & "</br>{0} {1}" & vbNewLine &
                                             "                            ", WebUtility.HtmlEncode(Convert.ToString(sys.Value)), WebUtility.HtmlEncode(Convert.ToString(sys.Key))))
                ' Key and Value go through Convert.ToString before encoding. A numeric value is
                ' printed in the current culture's format, so 1.5 comes out as 1,5 under a culture
                ' that uses a decimal comma. Every entry is written inside the still-open used-by
                ' span, so each one takes that span's 14px styling.
                fileStream.Write(bytes, 0, bytes.Length)
            Next

            ' Closes the inner used-by span and then the outer span, the reverse of the order they
            ' were opened.
            bytes = encoding.GetBytes("</span></span>")
            ' The closing pair has no trailing line break, so the next fragment follows directly.
            ' Both item branches and the closing p fragment begin with their own line break, which
            ' keeps the file's lines separate.
            fileStream.Write(bytes, 0, bytes.Length)
        End If

    End Sub

    ''' <summary>
    ''' Opens the html element, which only ClosingTags closes. This must therefore be the first
    ''' write, and ClosingTags the last.
    ''' </summary>
    Public Shared Sub GetDoctype(ByRef fileStream As System.IO.FileStream)
        ' The fragment starts with a line break, so the file opens with a blank line after any
        ' byte order mark the stream's creator wrote. HTML parsers skip whitespace before the
        ' doctype, so standards mode still applies. Non-whitespace text written to the stream
        ' before this call would push browsers into quirks mode.
        Dim bytes As Byte()
        Dim encoding = New System.Text.UTF8Encoding(True)

        ' The saved-from-url comment is the Internet Explorer mark of the web. It makes the
        ' browser treat this local file as internet-zone content, so the page's scripts and styles
        ' run without the local-machine block prompt. The 0014 is the character count of the URL
        ' that follows, about:internet, which has 14 characters. If the URL is ever changed, the
        ' count must change with it.
        bytes = encoding.GetBytes(vbNewLine & "<!DOCTYPE html>" & vbNewLine &
                                 "<html>" & vbNewLine &
                                 "<!-- saved from url=(0014)about:internet -->" & vbNewLine)
        ' After this write the html element is open and has no head yet. The head fragment belongs
        ' next, followed by a body start tag for the content, because ClosingTags writes the
        ' matching body and html end tags.
        fileStream.Write(bytes, 0, bytes.Length)
    End Sub


    ''' <summary>
    ''' Writes the entire head as one fixed block, and no argument changes it, so every call emits
    ''' the same bytes. Calling it twice would give the page two heads. Two media queries adjust the
    ''' layout. A 900px window matches only the 979px block. A 700px window matches both, and the
    ''' 767px block comes later with equal specificity, so its .page-row margin of 0px 10px replaces
    ''' 0px 20px.
    ''' </summary>
    Public Shared Sub GetHeadTag(ByRef fileStream As System.IO.FileStream)
        ' jQuery and the Font Awesome stylesheet are fetched from absolute https addresses, so a
        ' report opened offline gets neither. The arrow icons then have no FontAwesome glyph to
        ' draw. The integrity hash makes the browser refuse the stylesheet if its bytes differ
        ' from the hash, so moving that link to another version means replacing the hash as well.
        ' The crossorigin anonymous attribute lets that check run on a cross-origin request.
        Dim bytes As Byte()
        ' The meta charset line declares UTF-8, which matches the encoding every method here uses
        ' in GetBytes. If either side changed alone, non-ASCII characters in clause titles and
        ' system names would display as the wrong characters.
        Dim encoding = New System.Text.UTF8Encoding(True)

        ' Items are toggled by CSS selectors in the rules below. Each li holds a transparent
        ' checkbox stretched over the whole item (absolute position, 100% size, opacity 0, z-index
        ' 1), so a click anywhere on the row toggles it. The checked rule hides the p spans, so
        ' checked means collapsed, and the default unchecked state shows every clause. The ~
        ' combinator only matches later siblings, so the checkbox must precede its p and i.
        bytes = encoding.GetBytes(vbNewLine & "<head>" & vbNewLine &
                                 "    <meta charset=""UTF-8"">" & vbNewLine &
                                 "    <title>Export HTML Report</title>" & vbNewLine &
                                 "    <meta http-equiv=""X-UA-Compatible"" content=""IE=edge""> " & vbNewLine &
                                 "    <script src=""https://ajax.googleapis.com/ajax/libs/jquery/3.1.1/jquery.min.js""></script>" & vbNewLine &
                                 "    <link href=""https://maxcdn.bootstrapcdn.com/font-awesome/4.7.0/css/font-awesome.min.css"" rel=""stylesheet"" integrity=""sha384-wvfXpqpZZVQGK6TAh5PVlGOfQNHSoD2xbE+QkPxCAFlNEevoEH3Sl0sibVcOQVnN"" crossorigin=""anonymous"">" & vbNewLine &
                                 "    <link rel=""icon"" href=""favicon.ico"">" & vbNewLine &
                                 "    <style>" & vbNewLine &
                                 "        /* CSS Defaults */" & vbNewLine &
                                 "        " & vbNewLine &
        "       " & vbNewLine &
        "        " & vbNewLine &
        "        body {" & vbNewLine &
        "            padding: 0;" & vbNewLine &
        "            margin: 0;" & vbNewLine &
        "            background-color: #F5F5F5;" & vbNewLine &
        "            font-family: ""azo-sans-web"", 'Azo Sans Light', Arial, sans-serif;" & vbNewLine &
        "            font-size: 0.85em;" & vbNewLine &
        "            line-height: 1.5;" & vbNewLine &
        "            color: #666;" & vbNewLine &
        "        }" & vbNewLine &
        "        " & vbNewLine &
        "        .page-row {" & vbNewLine &
        "            min-width: 320px;" & vbNewLine &
        "            max-width: 1140px;" & vbNewLine &
        "            margin: 0px auto;" & vbNewLine &
        "            padding: 0 20px;" & vbNewLine &
        vbNewLine &
        "        }" & vbNewLine &
        "        " & vbNewLine &
        "        .clearfix {" & vbNewLine &
        "            clear: both;" & vbNewLine &
        "        }" & vbNewLine &
        "        " & vbNewLine &
        "        hr {" & vbNewLine &
        "            border: 0;" & vbNewLine &
        "            height: 1px;" & vbNewLine &
        "            background: #ddd;" & vbNewLine &
        "            margin: 20px 0;" & vbNewLine &
        "        }" & vbNewLine &
        "        /* Links */" & vbNewLine &
        "        " & vbNewLine &
        "        a {" & vbNewLine &
        "            text-decoration: none;" & vbNewLine &
        "            color: #00bbec;" & vbNewLine &
        "        }" & vbNewLine &
        "        " & vbNewLine &
        "        a:hover {" & vbNewLine &
        "            text-decoration: underline;" & vbNewLine &
        "        }" & vbNewLine &
        "        " & vbNewLine &
        "        a:focus {" & vbNewLine &
        "            outline: none !important;" & vbNewLine &
        "        }" & vbNewLine &
        "        /* Text styles */" & vbNewLine &
        "        " & vbNewLine &
        "        p," & vbNewLine &
        "        h1," & vbNewLine &
        "        h2," & vbNewLine &
        "        h3," & vbNewLine &
        "        h4," & vbNewLine &
        "        h5," & vbNewLine &
        "        h6 {" & vbNewLine &
        "            margin-top: 0;" & vbNewLine &
        "        }" & vbNewLine &
        "        " & vbNewLine &
        "        h1 {" & vbNewLine &
        "            font-size: 150%;" & vbNewLine &
        "            margin-bottom: 0.2em;" & vbNewLine &
        "            font-weight: 600;" & vbNewLine &
        "        }" & vbNewLine &
        "        " & vbNewLine &
        "        h2 {" & vbNewLine &
        "            font-size: 150%;" & vbNewLine &
        "            margin-bottom: 0.2em;" & vbNewLine &
        "            font-weight: 300;" & vbNewLine &
        "        }" & vbNewLine &
        "        " & vbNewLine &
        "        h3 {" & vbNewLine &
        "            font-size: 28px;" & vbNewLine &
        "            margin-bottom: 0.2em;" & vbNewLine &
        "            font-weight: 300;" & vbNewLine &
        "        }" & vbNewLine &
        "        " & vbNewLine &
        "        h4 {" & vbNewLine &
        "            font-size: 120%;" & vbNewLine &
        "            margin-bottom: 1.5em;" & vbNewLine &
        "            font-weight: 600;" & vbNewLine &
        "        }" & vbNewLine &
        "        /* Header */" & vbNewLine &
        "        " & vbNewLine &
        "        .colour-strip {" & vbNewLine &
        "            width: 100%;" & vbNewLine &
        "            display: block;" & vbNewLine &
        "            height: 5px;" & vbNewLine &
        "            background-color: #572D5F;" & vbNewLine &
        "            background-position: center;" & vbNewLine &
        "        }" & vbNewLine &
        "        " & vbNewLine &
        ".used-by {" & vbNewLine &
        "    color: #666;" & vbNewLine &
        "    font-size: 14px !important;" & vbNewLine &
        "    opacity: 1 !important;" & vbNewLine &
        "}" & vbNewLine &
        vbNewLine &
        "        .header {" & vbNewLine &
        "            background-color: #fff;" & vbNewLine &
        "            margin: 0;" & vbNewLine &
        "            width: 100%;" & vbNewLine &
        "            height: 80px;" & vbNewLine &
        "            display: block;" & vbNewLine &
        "            overflow: hidden;" & vbNewLine &
        "            top: 0;" & vbNewLine &
        "            z-index: 0;" & vbNewLine &
        "            background-color: rgba( 255, 255, 255, 0.9)" & vbNewLine &
        "        }" & vbNewLine &
        "        " & vbNewLine &
        "        .header ul {" & vbNewLine &
        "            margin: 0;" & vbNewLine &
        "            padding: 0;" & vbNewLine &
        "        }" & vbNewLine &
        "        " & vbNewLine &
        "        .header li {" & vbNewLine &
        "            display: inline-block;" & vbNewLine &
        "            color: #fff;" & vbNewLine &
        "            line-height: 42px;" & vbNewLine &
        "            padding: 0 15px;" & vbNewLine &
        "        }" & vbNewLine &
        "        " & vbNewLine &
        "        .header-logo {" & vbNewLine &
        "            width: 288px;" & vbNewLine &
        "            height: 80px;" & vbNewLine &
        "            z-index: 1;" & vbNewLine &
        "        }" & vbNewLine &
        "        " & vbNewLine &
        "        .header-logo img {" & vbNewLine &
        "            width: 200px;" & vbNewLine &
        "            position: relative;" & vbNewLine &
        "            top: 13px;" & vbNewLine &
        "        }" & vbNewLine &
        "        /* Intro */" & vbNewLine &
        "        " & vbNewLine &
        "        .intro {" & vbNewLine &
        "            margin: 20px 0;" & vbNewLine &
        "        }" & vbNewLine &
        "        /* Spec table */" & vbNewLine &
        "        " & vbNewLine &
        "        .full-content {" & vbNewLine &
        "            width: auto;" & vbNewLine &
        "            background-color: #FFF;" & vbNewLine &
        "            padding: 30px;" & vbNewLine &
        "            border-radius: 5px;" & vbNewLine &
        "            border-bottom: 2px solid #CCC !important;" & vbNewLine &
        "            float: left;" & vbNewLine &
        "            width: 100%;" & vbNewLine &
        "            box-sizing: border-box;" & vbNewLine &
        "        }" & vbNewLine &
        "        " & vbNewLine &
        "        .spec-title p {" & vbNewLine &
        "            width: 60%;" & vbNewLine &
        "            opacity: .7;" & vbNewLine &
        "        }" & vbNewLine &
        "        " & vbNewLine &
        "        .spec-table {" & vbNewLine &
        "            margin: 20px 0;" & vbNewLine &
        "        }" & vbNewLine &
        "        " & vbNewLine &
        "        .spec-title {" & vbNewLine &
        "            margin-bottom: 20px;" & vbNewLine &
        "            position: relative;" & vbNewLine &
        "        }" & vbNewLine &
        "        " & vbNewLine &
        "        .spec-title a {" & vbNewLine &
        "            right: 0;" & vbNewLine &
        "            position: absolute;" & vbNewLine &
        "            bottom: 20px;" & vbNewLine &
        "            color: #00bbec;" & vbNewLine &
        "            text-decoration: underline;" & vbNewLine &
        "        }" & vbNewLine &
        "        " & vbNewLine &
        "        .spec-description {" & vbNewLine &
        "            float: left;" & vbNewLine &
        "            width: 60%;" & vbNewLine &
        "        }" & vbNewLine &
        "        " & vbNewLine &
        "        .spec-description-intro {" & vbNewLine &
        "            font-size: 100%;" & vbNewLine &
        "            font-weight: 600;" & vbNewLine &
        "            color: #9273AD;" & vbNewLine &
        "        }" & vbNewLine &
        "        " & vbNewLine &
        "        .create-help-container {" & vbNewLine &
        "            float: right;" & vbNewLine &
        "            width: 30%;" & vbNewLine &
        "            background: #fff;" & vbNewLine &
        "            border-radius: 5px;" & vbNewLine &
        "            border-bottom: 2px solid #CCC !important;" & vbNewLine &
        "        }" & vbNewLine &
        "        " & vbNewLine &
        "        .create-help-title {" & vbNewLine &
        "            background: #72CBD1;" & vbNewLine &
        "            padding: 10px 20px;" & vbNewLine &
        "            color: #fff;" & vbNewLine &
        "            font-weight: 600;" & vbNewLine &
        "        }" & vbNewLine &
        "        " & vbNewLine &
        "        .user-info ul {" & vbNewLine &
        "            padding: 0;" & vbNewLine &
        "            margin: 0;" & vbNewLine &
        "            float: left;" & vbNewLine &
        "        }" & vbNewLine &
        "        .user-info ul li span {" & vbNewLine &
        "        font-weight:100;" & vbNewLine &
        "        }" & vbNewLine &
        "        ul.right li span {" & vbNewLine &
        "            width: 80px;" & vbNewLine &
        "            text-align: left;" & vbNewLine &
        "            display: inline-block;" & vbNewLine &
        "            opacity: 1;" & vbNewLine &
        "            white-space: nowrap;" & vbNewLine &
        "            overflow: hidden;" & vbNewLine &
        "            text-overflow: ellipsis;" & vbNewLine &
        "            font-weight:bold;" & vbNewLine &
        "        }" & vbNewLine &
        "        span.manufacturer {" & vbNewLine &
        "        width:auto !important;" & vbNewLine &
        "        min-width:110px !important;" & vbNewLine &
        "        }" & vbNewLine &
        "        .user-info ul li {" & vbNewLine &
        "            list-style: none;" & vbNewLine &
        "            font-weight: 600;" & vbNewLine &
        "            margin-bottom: 10px;" & vbNewLine &
        "        }" & vbNewLine &
        "        " & vbNewLine &
        "        .user-info ul li a img {" & vbNewLine &
        "            margin-right: 5px;" & vbNewLine &
        "        }" & vbNewLine &
        "        " & vbNewLine &
        "        .user-info ul li a {" & vbNewLine &
        "            font-weight: 100;" & vbNewLine &
        "            text-decoration: underline;" & vbNewLine &
        "        }" & vbNewLine &
        "        " & vbNewLine &
        "        .create-help-points {}" & vbNewLine &
        "        " & vbNewLine &
        "        .added {" & vbNewLine &
        "            color: #4CAE64;" & vbNewLine &
        "        }" & vbNewLine &
        "        " & vbNewLine &
        "        .not-added {" & vbNewLine &
        "            color: #E44824;" & vbNewLine &
        "        }" & vbNewLine &
        "        " & vbNewLine &
        "        table {" & vbNewLine &
        "            width: 100%;" & vbNewLine &
        "            border-collapse: collapse;" & vbNewLine &
        "        }" & vbNewLine &
        "        " & vbNewLine &
        "        th {" & vbNewLine &
        "            background-color: #EFEFEF;" & vbNewLine &
        "            text-align: left;" & vbNewLine &
        "            padding: 10px;" & vbNewLine &
        "            border-bottom: 1px solid #CCC;" & vbNewLine &
        "            vertical-align: top;" & vbNewLine &
        "        }" & vbNewLine &
        "        " & vbNewLine &
        "        td {" & vbNewLine &
        "            padding: 10px;" & vbNewLine &
        "            vertical-align: top;" & vbNewLine &
        "        }" & vbNewLine &
        "        " & vbNewLine &
        "        tr {" & vbNewLine &
        "            border-bottom: 1px solid #eee;" & vbNewLine &
        "        }" & vbNewLine &
        "        " & vbNewLine &
        "        .uniclass {" & vbNewLine &
        "            width: 110px;" & vbNewLine &
        "        }" & vbNewLine &
        "        " & vbNewLine &
        "        .loi {" & vbNewLine &
        "            width: 50px;" & vbNewLine &
        "        }" & vbNewLine &
        "        " & vbNewLine &
        "        ul.right {" & vbNewLine &
        "            float: right;" & vbNewLine &
        "            text-align: right;" & vbNewLine &
        "        }" & vbNewLine &
        "        " & vbNewLine &
        "       " & vbNewLine &
        "        .show-mob {" & vbNewLine &
        "        display:none;" & vbNewLine &
        "            }" & vbNewLine &
        vbNewLine &
        "         .clauses-title {" & vbNewLine &
        "         width: auto !important;" & vbNewLine &
        "         opacity: .7 !important;" & vbNewLine &
        "         padding-right: 15px !important;" & vbNewLine &
        "         font-weight: normal !important;" & vbNewLine &
        "            }" & vbNewLine &
        "        @media only screen and (min-width: 0px) and (max-width: 979px) {" & vbNewLine &
        "            .page-row {" & vbNewLine &
        "                margin: 0px 20px;" & vbNewLine &
        "            }" & vbNewLine &
        "            .full-content {" & vbNewLine &
        "                padding: 20px;" & vbNewLine &
        "            }" & vbNewLine &
        "            .spec-description {" & vbNewLine &
        "                width: 50%;" & vbNewLine &
        "            }" & vbNewLine &
        "            .create-help-container {" & vbNewLine &
        "                width: 40%;" & vbNewLine &
        "            }" & vbNewLine &
        "            .paragraph-clause p.right-side, .paragraph-clause h2,.paragraph-clause, .system-outline {" & vbNewLine &
        "                float:left !important;" & vbNewLine &
        "                width:100%; " & vbNewLine &
        "            }" & vbNewLine &
        "            .show-mob {" & vbNewLine &
        "            display:block !important;" & vbNewLine &
        "            width:100%;" & vbNewLine &
        vbNewLine &
        "            } " & vbNewLine &
        "            .hide-mob {" & vbNewLine &
        "            display:none !important;" & vbNewLine &
        "            }" & vbNewLine &
        "            .paragraph-clause p.right-side span {" & vbNewLine &
        "            display:block !important;" & vbNewLine &
        "            width:auto !important;" & vbNewLine &
        "            }" & vbNewLine &
        vbNewLine &
        "            ul.right {" & vbNewLine &
        "            float: none !important;" & vbNewLine &
        "            text-align:left !important;" & vbNewLine &
        "            }" & vbNewLine &
        "            .user-info ul {" & vbNewLine &
        "            float: none !important;" & vbNewLine &
        "            }" & vbNewLine &
        "            ul.right li span {" & vbNewLine &
        "            padding-right: 0 !important; " & vbNewLine &
        "            width:auto !important;" & vbNewLine &
        "         " & vbNewLine &
        "            }" & vbNewLine &
        "            .paragraph-clause h2 {" & vbNewLine &
        "            margin-top:20px;" & vbNewLine &
        "                }" & vbNewLine &
        "        span.clauses-title {" & vbNewLine &
        "            margin-right: 5px;" & vbNewLine &
        "        }" & vbNewLine &
        "        }" & vbNewLine &
        "        " & vbNewLine &
        "        @media only screen and (min-width: 0px) and (max-width: 767px) {" & vbNewLine &
        "            .page-row {" & vbNewLine &
        "                margin: 0px 10px;" & vbNewLine &
        "            }" & vbNewLine &
        "            body {" & vbNewLine &
        "                font-size: 0.84em;" & vbNewLine &
        "            }" & vbNewLine &
        "            .uniclass {" & vbNewLine &
        "                width: 90px;" & vbNewLine &
        "            }" & vbNewLine &
        "            .loi {" & vbNewLine &
        "                width: 30px;" & vbNewLine &
        "            }" & vbNewLine &
        "            .spec-description {" & vbNewLine &
        "                width: 100%;" & vbNewLine &
        "            }" & vbNewLine &
        "            .create-help-container {" & vbNewLine &
        "                float: left;" & vbNewLine &
        "                width: 100%;" & vbNewLine &
        "                margin-top: 20px;" & vbNewLine &
        "            }" & vbNewLine &
        "            .spec-title a {" & vbNewLine &
        "            position:relative !important;" & vbNewLine &
        "            bottom:0 !important;" & vbNewLine &
        "            }" & vbNewLine &
        "            .spec-title p {" & vbNewLine &
        "            width:100% !important;" & vbNewLine &
        "            }" & vbNewLine &
        "        }" & vbNewLine &
        "        " & vbNewLine &
        "        .paragraph-clause {" & vbNewLine &
        "            float: left;" & vbNewLine &
        "            width: 100%;" & vbNewLine &
        "            margin-bottom: 30px;" & vbNewLine &
        "        }" & vbNewLine &
        "        " & vbNewLine &
        "        .paragraph-clause p {" & vbNewLine &
        "            opacity: .7;" & vbNewLine &
        "            float: left;" & vbNewLine &
        "        }" & vbNewLine &
        "        " & vbNewLine &
        "        .paragraph-clause h2 {" & vbNewLine &
        "            font-weight: 100;" & vbNewLine &
        "            float: left;" & vbNewLine &
        "            font-size: 28px;" & vbNewLine &
        "        }" & vbNewLine &
        "        " & vbNewLine &
        "        .paragraph-clause p.right-side {" & vbNewLine &
        "            float: right;" & vbNewLine &
        "            opacity: 1;" & vbNewLine &
        "            font-weight: 600;" & vbNewLine &
        "        }" & vbNewLine &
        "        " & vbNewLine &
        "        .paragraph-clause p.right-side span {" & vbNewLine &
        "           width: 90px;" & vbNewLine &
        "           opacity: 1;" & vbNewLine &
        "           font-weight: bold;" & vbNewLine &
        "           display: inline-block;" & vbNewLine &
        "           text-align: left;" & vbNewLine &
        "           white-space: nowrap;" & vbNewLine &
        "           overflow: hidden;" & vbNewLine &
        "           text-overflow: ellipsis;" & vbNewLine &
        "        }" & vbNewLine &
        "        " & vbNewLine &
        "        .accordion {" & vbNewLine &
        "            float: left;" & vbNewLine &
        "            width: 100%;" & vbNewLine &
        "            padding-right: 30px;" & vbNewLine &
        "            margin: 0;" & vbNewLine &
        "            padding: 0;" & vbNewLine &
        "        }" & vbNewLine &
        "        " & vbNewLine &
        "        .accordion li {" & vbNewLine &
        "            border-bottom: 1px solid #ccc;" & vbNewLine &
        "            position: relative;" & vbNewLine &
        "            list-style: none;" & vbNewLine &
        "        }" & vbNewLine &
        "        " & vbNewLine &
        "        .accordion li:first-child {" & vbNewLine &
        "            border-top: 1px solid #ccc;" & vbNewLine &
        "        }" & vbNewLine &
        "        " & vbNewLine &
        "        .accordion li p {" & vbNewLine &
        "            display: none;" & vbNewLine &
        "            padding: 0;" & vbNewLine &
        "            color: #666;" & vbNewLine &
        "            margin: 0;" & vbNewLine &
        "        }" & vbNewLine &
        "        " & vbNewLine &
        "        .accordion li p span {" & vbNewLine &
        "            display: block;" & vbNewLine &
        "            font-size: 16px;" & vbNewLine &
        "            padding: 10px;" & vbNewLine &
        "            opacity: .7;" & vbNewLine &
        "            border-bottom: 1px solid #ccc;" & vbNewLine &
        "        }" & vbNewLine &
        "        " & vbNewLine &
        "        .accordion li p span:last-child {" & vbNewLine &
        "            border-bottom: none;" & vbNewLine &
        "        }" & vbNewLine &
        "        " & vbNewLine &
        "        .accordion a {" & vbNewLine &
        "            width: 100%;" & vbNewLine &
        "            display: block;" & vbNewLine &
        "            cursor: pointer;" & vbNewLine &
        "            font-size: 14px;" & vbNewLine &
        "            color: #666;" & vbNewLine &
        "            background: #efefef;" & vbNewLine &
        "            padding: 15px;" & vbNewLine &
        "            box-sizing: border-box;" & vbNewLine &
        "            font-weight: 600;" & vbNewLine &
        "            position: relative;" & vbNewLine &
        "        }" & vbNewLine &
        "        " & vbNewLine &
        "        .accordion a:hover {" & vbNewLine &
        "            text-decoration: none;" & vbNewLine &
        "        }" & vbNewLine &
        "        " & vbNewLine &
        "        .accordion a span {" & vbNewLine &
        "            opacity: .7;" & vbNewLine &
        "            display: block;" & vbNewLine &
        "            width: 85%;" & vbNewLine &
        "            font-weight: 100;" & vbNewLine &
        "            margin-top: 5px;" & vbNewLine &
        "        }" & vbNewLine &
        "        " & vbNewLine &
        "        .accordion a:after {" & vbNewLine &
        "            font-family: FontAwesome;" & vbNewLine &
        "            font-style: normal;" & vbNewLine &
        "            font-weight: normal;" & vbNewLine &
        "            text-decoration: inherit;" & vbNewLine &
        "            position: absolute;" & vbNewLine &
        "            content: "" \f0d7"";" & vbNewLine &
        "            top: 34%;" & vbNewLine &
        "            right: 15px;" & vbNewLine &
        "            transform: rotate(90deg);" & vbNewLine &
        "            -webkit-transition: all 0.3s ease-in-out;" & vbNewLine &
        "            -moz-transition: all 0.3s ease-in-out;" & vbNewLine &
        "            transition: all 0.3s ease-in-out;" & vbNewLine &
        "            font-size: 20px;" & vbNewLine &
        "        }" & vbNewLine &
        "        " & vbNewLine &
        "        .accordion p {" & vbNewLine &
        "            font-size: 13px;" & vbNewLine &
        "            font-size: 0.8125rem;" & vbNewLine &
        "            line-height: 2;" & vbNewLine &
        "            padding: 10px;" & vbNewLine &
        "        }" & vbNewLine &
        "        " & vbNewLine &
        "        a.active:after {" & vbNewLine &
        "            transform: rotate(0deg);" & vbNewLine &
        "            -webkit-transition: all 0.3s ease-in-out;" & vbNewLine &
        "            -moz-transition: all 0.3s ease-in-out;" & vbNewLine &
        "            transition: all 0.3s ease-in-out;" & vbNewLine &
        "        }" & vbNewLine &
        "        " & vbNewLine &
        "        .help-link {" & vbNewLine &
        "            margin-top: 10px;" & vbNewLine &
        "            float: right;" & vbNewLine &
        "            text-decoration: underline;" & vbNewLine &
        "            margin-bottom: 40px;" & vbNewLine &
        "        }" & vbNewLine &
        "        " & vbNewLine &
        "        .system-outline {" & vbNewLine &
        "            float: left;" & vbNewLine &
        "            width: 100%;" & vbNewLine &
        "        }" & vbNewLine &
        "        " & vbNewLine &
        "        .system-outline p {" & vbNewLine &
        "            margin-top: 13px;" & vbNewLine &
        "        }" & vbNewLine &
        "     .product-outline {" & vbNewLine &
        "            float: left;" & vbNewLine &
        "            width: 100%;" & vbNewLine &
        "        }" & vbNewLine &
        "        " & vbNewLine &
        "        .product-outline p {" & vbNewLine &
        "            margin-top: 13px;" & vbNewLine &
        "        }" & vbNewLine &
        "        " & vbNewLine &
        "        .custom-accordion ul {" & vbNewLine &
        "            list-style: none;" & vbNewLine &
        "            perspective: 900;" & vbNewLine &
        "            padding: 0;" & vbNewLine &
        "            margin: 0;" & vbNewLine &
        "        }" & vbNewLine &
        "        " & vbNewLine &
        "        .custom-accordion ul li {" & vbNewLine &
        "            position: relative;" & vbNewLine &
        "            padding: 0;" & vbNewLine &
        "            margin: 0;" & vbNewLine &
        "            border-bottom: 1px solid #ccc;" & vbNewLine &
        "            background: #efefef;" & vbNewLine &
        "        }" & vbNewLine &
        "        " & vbNewLine &
        "        .custom-accordion p {" & vbNewLine &
        "            background: #fff;" & vbNewLine &
        "            width: 100%;" & vbNewLine &
        "            box-sizing: border-box;" & vbNewLine &
        "            margin: 0;" & vbNewLine &
        "            position: relative;" & vbNewLine &
        "            overflow: hidden;" & vbNewLine &
        "            max-height: 100%;" & vbNewLine &
        "            transition: all 0.25s ease-in-out;" & vbNewLine &
        "            opacity: 1;" & vbNewLine &
        "            transform: translate(0, 0);" & vbNewLine &
        "        }" & vbNewLine &
        "        " & vbNewLine &
        "        .custom-accordion p span {" & vbNewLine &
        "            display: block;" & vbNewLine &
        "            font-size: 16px;" & vbNewLine &
        "            padding: 10px;" & vbNewLine &
        "            opacity: .7;" & vbNewLine &
        "            border-bottom: 1px solid #ccc;" & vbNewLine &
        "            transition: opacity 0.3s;" & vbNewLine &
        "            -webkit-transition: opacity .25s ease-in-out;" & vbNewLine &
        "        }" & vbNewLine &
        "        " & vbNewLine &
        "        .custom-accordion p span:last-child {" & vbNewLine &
        "            border: none;" & vbNewLine &
        "        }" & vbNewLine &
        "        " & vbNewLine &
        "        .custom-accordion ul li:nth-of-type(1) {" & vbNewLine &
        "            animation-delay: 0.2s;" & vbNewLine &
        "        }" & vbNewLine &
        "        " & vbNewLine &
        "        .custom-accordion ul li:nth-of-type(2) {" & vbNewLine &
        "            animation-delay: 0.4s;" & vbNewLine &
        "        }" & vbNewLine &
        "        " & vbNewLine &
        "        .custom-accordion ul li:nth-of-type(3) {" & vbNewLine &
        "            animation-delay: 0.6s;" & vbNewLine &
        "        }" & vbNewLine &
        "        " & vbNewLine &
        "        .custom-accordion ul li i {" & vbNewLine &
        "            position: absolute;" & vbNewLine &
        "            margin-top: 16px;" & vbNewLine &
        "            right: 0;" & vbNewLine &
        "        }" & vbNewLine &
        "        " & vbNewLine &
        "        .custom-accordion h2 {" & vbNewLine &
        "            font-size: 14px;" & vbNewLine &
        "            color: #666;" & vbNewLine &
        "            padding: 15px;" & vbNewLine &
        "            font-weight: 100;" & vbNewLine &
        "        }" & vbNewLine &
        "        " & vbNewLine &
        "        .custom-accordion h2 span {" & vbNewLine &
        "            font-weight: 100;" & vbNewLine &
        "            opacity: .7;" & vbNewLine &
        "            display: block;" & vbNewLine &
        "            width: 85%;" & vbNewLine &
        "        }" & vbNewLine &
        "        " & vbNewLine &
        "        .custom-accordion ul li i:before," & vbNewLine &
        "        .custom-accordion ul li i:after {" & vbNewLine &
        "            font-family: FontAwesome;" & vbNewLine &
        "            font-style: normal;" & vbNewLine &
        "            font-weight: normal;" & vbNewLine &
        "            text-decoration: inherit;" & vbNewLine &
        "            position: absolute;" & vbNewLine &
        "            content: "" \f0d7"";" & vbNewLine &
        "            top: 34%;" & vbNewLine &
        "            right: 15px;" & vbNewLine &
        "            transform: rotate(45deg);" & vbNewLine &
        "            -webkit-transition: all 0.3s ease-in-out;" & vbNewLine &
        "            -moz-transition: all 0.3s ease-in-out;" & vbNewLine &
        "            transition: all 0.3s ease-in-out;" & vbNewLine &
        "            font-size: 20px;" & vbNewLine &
        "        }" & vbNewLine &
        "        " & vbNewLine &
        "        .custom-accordion ul li i:before {" & vbNewLine &
        "            transform: rotate(0deg);" & vbNewLine &
        "            opacity: 1;" & vbNewLine &
        "        }" & vbNewLine &
        "        " & vbNewLine &
        "        ul li i:after {" & vbNewLine &
        "            transform: rotate(-45deg);" & vbNewLine &
        "            opacity: 0;" & vbNewLine &
        "        }" & vbNewLine &
        "        " & vbNewLine &
        "        .custom-accordion ul li input[type=checkbox] {" & vbNewLine &
        "            position: absolute;" & vbNewLine &
        "            cursor: pointer;" & vbNewLine &
        "            width: 100%;" & vbNewLine &
        "            height: 100%;" & vbNewLine &
        "            z-index: 1;" & vbNewLine &
        "            opacity: 0;" & vbNewLine &
        "            top: 0;" & vbNewLine &
        "        }" & vbNewLine &
        "        " & vbNewLine &
        "        .custom-accordion ul li input[type=checkbox]:checked ~ p span {" & vbNewLine &
        "            margin-top: 0;" & vbNewLine &
        "            max-height: 0;" & vbNewLine &
        "            display: none;" & vbNewLine &
        "            transform: translate(0, 50%);" & vbNewLine &
        "            opacity: 0;" & vbNewLine &
        "        }" & vbNewLine &
        "        " & vbNewLine &
        "        .custom-accordion ul li input[type=checkbox]:checked ~ i:before {" & vbNewLine &
        "            transform: rotate(90deg);" & vbNewLine &
        "            opacity: 1;" & vbNewLine &
        "        }" & vbNewLine &
        "        " & vbNewLine &
        "        .custom-accordion ul li input[type=checkbox]:checked ~ i:after {" & vbNewLine &
        "            transform: rotate(-45deg);" & vbNewLine &
        "        }" & vbNewLine &
        "        " & vbNewLine &
        "        .custom-accordion {" & vbNewLine &
        "            float: left;" & vbNewLine &
        "            width:100%;" & vbNewLine &
        "        }" & vbNewLine &
        "        " & vbNewLine &
        "        @keyframes flipdown {" & vbNewLine &
        "            0% {" & vbNewLine &
        "                opacity: 0;" & vbNewLine &
        "                transform-origin: top center;" & vbNewLine &
        "                transform: rotateX(-90deg);" & vbNewLine &
        "            }" & vbNewLine &
        "            5% {" & vbNewLine &
        "                opacity: 1;" & vbNewLine &
        "            }" & vbNewLine &
        "            80% {" & vbNewLine &
        "                transform: rotateX(8deg);" & vbNewLine &
        "            }" & vbNewLine &
        "            83% {" & vbNewLine &
        "                transform: rotateX(6deg);" & vbNewLine &
        "            }" & vbNewLine &
        "            92% {" & vbNewLine &
        "                transform: rotateX(-3deg);" & vbNewLine &
        "            }" & vbNewLine &
        "            100% {" & vbNewLine &
        "                transform-origin: top center;" & vbNewLine &
        "                transform: rotateX(0deg);" & vbNewLine &
        "            }" & vbNewLine &
        "        }" & vbNewLine &
        "    </style>" & vbNewLine & vbNewLine &
        "</head>" & vbNewLine)
        ' The whole head goes out in one Write. After it the stream sits just past </head>, ready
        ' for the body markup.
        fileStream.Write(bytes, 0, bytes.Length)
    End Sub

    ''' <summary>
    ''' Writes every clause in the order the caller sorted them, then closes a p and an li. Neither
    ''' element is opened here or in PrintClauseListItem. The caller must therefore write the
    ''' opening li and p first, and the call must sit between OpenAccordion and CloseAccordion so
    ''' the closed li belongs to that ul. With an empty sequence only the two closing tags are
    ''' written.
    ''' </summary>
    Friend Shared Sub PrintClauseList(ByRef fileStream As IO.FileStream, spec As Specification, orderedEnumerable As IOrderedEnumerable(Of MappedItemForReport))
        ' This buffer and encoder serve only the closing fragment. Each clause builds its own
        ' inside PrintClauseListItem.
        Dim bytes As Byte()
        Dim encoding = New System.Text.UTF8Encoding(True)
        ' The sequence is enumerated once, here. A deferred LINQ sort therefore runs at this
        ' point, against whatever the source holds now.
        For Each clause In orderedEnumerable
            ' The spec argument is passed through unchanged, and each call advances the same
            ' stream, so clauses appear in the file in exactly the enumeration order. In the
            ' rendered p, only the final clause's span is the last child, so the last-child rule
            ' removes the border from that one alone. With three clauses, the first two show a
            ' dividing line beneath them and the third does not.
            PrintClauseListItem(clause, fileStream, spec)
        Next

        ' The p is closed before the li because the p sits inside that li, which keeps the nesting
        ' intact. The literal begins with a line break, so the end tags start on a fresh line
        ' whichever branch the last clause took.
        bytes = encoding.GetBytes("
                            </p>
                        </li>
")
        ' Each call closes exactly one li. Three clause groups inside one accordion therefore need
        ' three li and p pairs opened by the caller, one before each call, all before
        ' CloseAccordion.
        fileStream.Write(bytes, 0, bytes.Length)

    End Sub

    ''' <summary>
    ''' With no declared type the parameter is Object and Replace is bound at run time. This only
    ''' compiles with Option Strict Off, and it fails at run time for any argument without a
    ''' matching Replace method, including Nothing.
    ''' </summary>
    Friend Shared Function CodeEditer(code) As Object
        ' Every hyphen and every slash becomes an underscore, applied in two passes. For example,
        ' "A-1/2" gives "A_1_2". The result comes back typed as Object, so callers needing a
        ' String must convert it.
        Return code.Replace("-", "_").Replace("/", "_")
    End Function


    ''' <summary>
    ''' These three div closes match the three divs that GetManufacturersSection leaves open. This
    ''' has to be the last write, because anything written after it falls outside the html element.
    ''' </summary>
    Public Shared Sub ClosingTags(ByRef fileStream As IO.FileStream)

        ' Everything in this fragment is fixed, including the help link's address and label.
        ' Pointing the report at a different help page means editing the literal below.
        Dim bytes As Byte()
        Dim encoding = New System.Text.UTF8Encoding(True)

        ' The first close ends the full-content block. That places the help link inside page-row
        ' below the content box, where the .help-link rule floats it right. The next two closes
        ' end page-row and spec-table, then body and html finish the document. target _blank opens
        ' the help page in a new window or tab.
        bytes = encoding.GetBytes("
      </div>
            <a class=""help-link"" href=""http://www.specreports.example/support/product/help/ExportToCobieReport.aspx"" target=""_blank"">Understanding this report</a>

        </div>
    </div>

</body>

</html>
")
        ' The stream stays open after this write. FileStream buffers its writes, so the final
        ' bytes may not reach the disk until the caller flushes or disposes it. Reading the file
        ' before then can show a document cut short.
        fileStream.Write(bytes, 0, bytes.Length)

    End Sub

End Class
