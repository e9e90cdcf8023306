' Stand-in for the program's servers (not the maker's services): the services that are not WCF contracts.
'   QUAVOVEXPlus/NextGenQUAVOVEXPlusService.asmx  SOAP (document/literal, http://tempuri.org/): manufacturers and products,
'                                                 and the stats the client sends (LogManufacturerStat), kept in the store.
'   OnlineUpdates/Service.asmx                    SOAP: GetAllVersions, the software versions the update check compares.
'   MappingAPI/Uniclass2015/Get                   REST (013): the Uniclass 2015 mappings of QUAVOVEX codes, as JSON.
'   Guidance/*.aspx                               the guidance pages (011): HTML made from the guidance in the data.
'   COBie/template.xlsx, COBie/ReportResources/*  the COBie template (021), its sheets and headings from the data.
'   ServiceMessages?version=V                     the service messages (007) for a client version, as XML.
Imports System.Net
Imports System.Web
Imports System.Web.Script.Serialization

Namespace Global.QUAVOVEXServices

    Public Module WebServices

        Private Const Tempuri As String = "http://tempuri.org/"

        ''' <summary>Answers a document/literal SOAP call: the operation's parameters by name, its result as the XML the handler gives.</summary>
        Public Sub Asmx(ctx As HttpListenerContext, handlers As Dictionary(Of String, Func(Of Dictionary(Of String, String), Object)))
            Dim env = XDocument.Parse(Program.ReadBody(ctx))
            Dim call_ = env.Root.Element(XName.Get("Body", SoapDispatcher.SoapNs)).Elements().First()
            Dim op = call_.Name.LocalName
            Dim handler As Func(Of Dictionary(Of String, String), Object) = Nothing
            If Not handlers.TryGetValue(op, handler) Then
                Program.Reply(ctx, 500, "text/xml; charset=utf-8", SoapDispatcher.Fault("The operation " & op & " is not served by this stand-in."))
                Return
            End If
            Dim args = call_.Elements().ToDictionary(Function(e) e.Name.LocalName, Function(e) e.Value)
            Dim result = handler(args)
            Dim t As XNamespace = Tempuri
            Dim body As New XElement(t + (op & "Response"), New XElement(t + (op & "Result"), result))
            Program.Reply(ctx, 200, "text/xml; charset=utf-8",
                          SoapDispatcher.Envelope(Sub(w) body.WriteTo(w)))
        End Sub

        Private Function Arg(args As Dictionary(Of String, String), name As String) As String
            Dim v As String = Nothing
            Return If(args.TryGetValue(name, v), v, "")
        End Function

        ' ---- QUAVOVEXPlus: products and manufacturers ----

        Private Function ProductsFor(notation As String) As IEnumerable(Of XElement)
            Return Content.Products.Descendants("product").Where(Function(p) Content.Attr(p, "Notation") = notation OrElse Content.FriendlyOf(Content.Attr(p, "Notation")) = notation)
        End Function

        Private Function ProductInfo(p As XElement) As XElement
            Dim m = p.Parent
            Return <ProductInfo>
                       <Name><%= Content.Attr(p, "Title") %></Name>
                       <ProductID><%= Content.Attr(p, "ID") %></ProductID>
                       <ManufacturerID><%= Content.Attr(m, "Folder") %></ManufacturerID>
                       <ManufacturerName><%= Content.Attr(m, "Name") %></ManufacturerName>
                       <Filename><%= Content.Attr(m, "Folder") & "-" & Content.Attr(p, "ID") & ".xml" %></Filename>
                       <RangeText><%= Content.Attr(p, "Reference") %></RangeText>
                       <DateModified><%= Content.Attr(Content.Caws, "Published") %></DateModified>
                   </ProductInfo>
        End Function

        Private Function Address(m As XElement) As XElement
            Return <AddressInfo>
                       <website><%= Content.Attr(m, "Web") %></website>
                       <postaladdress><addressline><%= Content.Attr(m, "Name") %></addressline></postaladdress>
                   </AddressInfo>
        End Function

        Public Function PlusHandlers() As Dictionary(Of String, Func(Of Dictionary(Of String, String), Object))
            Return New Dictionary(Of String, Func(Of Dictionary(Of String, String), Object)) From {
                {"AreQUAVOVEXPlusProductsForNotation", Function(a) New XText(If(ProductsFor(Arg(a, "strNotation")).Any(), "true", "false"))},
                {"ReturnProductsByClauseNotation", Function(a)
                                                       Dim ps = ProductsFor(Arg(a, "notation")).Where(Function(p) Arg(a, "manufacturerName") = "" OrElse Content.Attr(p.Parent, "Folder") = Arg(a, "manufacturerName")).ToList()
                                                       If ps.Count = 0 Then Return <Error>No products for this clause</Error>
                                                       Return <Products Title=<%= Content.Attr(Content.FindClause(Arg(a, "notation")), "Title", "") %>><%= ps.Select(AddressOf ProductInfo) %></Products>
                                                   End Function},
                {"ReturnManufacturersByClauseNotation", Function(a) <Manufacturers><%= ProductsFor(Arg(a, "notation")).Select(Function(p) p.Parent).Distinct().Select(Function(m)
                                                                                          Return <NextGenManufacturerInfo>
                                                                                                     <CompanyName><%= Content.Attr(m, "Name") %></CompanyName>
                                                                                                     <FolderName><%= Content.Attr(m, "Folder") %></FolderName>
                                                                                                     <RIS><%= m.ElementsBeforeSelf("manufacturer").Count() + 1 %></RIS>
                                                                                                     <%= Address(m) %>
                                                                                                 </NextGenManufacturerInfo>
                                                                                      End Function) %></Manufacturers>},
                {"ReturnClauseXMLForManufactuerAndProductID", Function(a)
                                                                  Dim p = Content.Products.Descendants("product").FirstOrDefault(Function(x) Content.Attr(x, "ID") = Arg(a, "strProductID") AndAlso Content.Attr(x.Parent, "Folder") = Arg(a, "strManufacturerFolderName"))
                                                                  If p Is Nothing Then Return <Error>No such product</Error>
                                                                  Return <product folderName=<%= Content.Attr(p.Parent, "Folder") %> productID=<%= Content.Attr(p, "ID") %> companyName=<%= Content.Attr(p.Parent, "Name") %> ris=<%= p.Parent.ElementsBeforeSelf("manufacturer").Count() + 1 %>>
                                                                             <title><%= Content.Attr(p, "Title") %></title>
                                                                             <productref><%= Content.Attr(p.Parent, "Folder") & "_" & Content.Attr(p, "ID") %></productref>
                                                                             <Address><addressline><%= Content.Attr(p.Parent, "Name") %></addressline><website><%= Content.Attr(p.Parent, "Web") %></website></Address>
                                                                             <%= p.Elements("item").Select(Function(i) <property><simple><name><%= Content.Attr(i, "Name") %></name><position>Normal</position><valueitem default="true"><value><%= i.Value %></value></valueitem></simple></property>) %>
                                                                         </product>
                                                              End Function},
                {"ReturnClauseTitle", Function(a) New XText(Content.Attr(Content.FindClause(Arg(a, "notation")), "Title", "") &
                                                           If(Arg(a, "folderName") = "", "", " - " & Content.Attr(Content.Products.Elements("manufacturer").FirstOrDefault(Function(m) Content.Attr(m, "Folder") = Arg(a, "folderName")), "Name", "")))},
                {"ReturnImagesForClauseAndSize_NewCAWS", Function(a) Nothing},
                {"LogManufacturerStat", Function(a) Store.Change(Function(s)
                                                                     s.ManufacturerStats.Add(New ManufacturerStat With {.UniqueIdentifier = Arg(a, "uniqueIdentifier"), .Ris = CInt(Arg(a, "ris")),
                                                                                             .PageType = Arg(a, "pageType"), .Token = Arg(a, "token")})
                                                                     Return CObj(Nothing)
                                                                 End Function)},
                {"ReturnProductReferencesForProduct", Function(a) <Products><%= Content.Products.Descendants("product").Where(Function(p) Content.Attr(p, "ID") = Arg(a, "strProductID")).Select(AddressOf ProductInfo) %></Products>}
            }
        End Function

        ' ---- Online updates ----

        Public Function UpdateHandlers() As Dictionary(Of String, Func(Of Dictionary(Of String, String), Object))
            Dim t As XNamespace = Tempuri
            Return New Dictionary(Of String, Func(Of Dictionary(Of String, String), Object)) From {
                {"GetAllVersions", Function(a) Content.Service.Elements("software").Select(Function(s) New XElement(t + "ProductType",
                    {"Name", "Version", "RequiredVersion", "URLDownload", "URLInfo"}.Select(Function(n) New XElement(t + n, Content.Attr(s, n, ""))))).ToList()}
            }
        End Function

        ' ---- Uniclass 2015 mapping (REST) ----

        Public Sub Uniclass(ctx As HttpListenerContext)
            Dim json As New JavaScriptSerializer()
            Dim request = json.Deserialize(Of Dictionary(Of String, Object))(Program.ReadBody(ctx))
            Dim codes = CType(request("QuavovexCodes"), ArrayList).Cast(Of String)()
            Dim answer = codes.Select(Function(c)
                                          Dim maps = Content.UniclassFor(c)
                                          Return New Dictionary(Of String, Object) From {{"Target", c},
                                              {"Mappings", maps.Select(Function(m) New Dictionary(Of String, String) From {{"Notation", m.Key}, {"Title", m.Value}}).ToArray()},
                                              {"Relationship", If(maps.Count = 0, 2, If(maps.Count = 1, 0, 1))}}
                                      End Function).ToArray()
            Program.Reply(ctx, 200, "application/json; charset=utf-8", json.Serialize(answer))
        End Sub

        ' ---- Guidance pages ----

        Public Sub Guidance(ctx As HttpListenerContext, page As String)
            Dim form = HttpUtility.ParseQueryString(If(ctx.Request.HttpMethod = "POST", Program.ReadBody(ctx), ""))
            Dim notation = ctx.Request.QueryString("parentNotation")
            Dim body As XElement
            Select Case page.ToLowerInvariant()
                Case "caws.aspx"
                    body = <div><h1><%= Content.Attr(Content.Caws, "Source") %></h1><ul><%= Content.Groups.Select(Function(g) Outline(g)) %></ul></div>
                Case "search.aspx"
                    Dim q = If(form("q"), "")
                    Dim hits = Content.Caws.Descendants().Where(Function(e) Content.Attr(e, "Title", "").IndexOf(q, StringComparison.OrdinalIgnoreCase) >= 0 OrElse
                                                                 (e.Element("guidance") IsNot Nothing AndAlso e.Element("guidance").Value.IndexOf(q, StringComparison.OrdinalIgnoreCase) >= 0)).ToList()
                    body = <div><h1>Search: <%= q %></h1><p><%= hits.Count %> results</p><ul><%= hits.Select(Function(e) <li><%= Content.FriendlyOf(Content.NotationOf(e)) & " " & Content.Attr(e, "Title") %></li>) %></ul></div>
                Case Else
                    Dim el = If(Content.FindClause(If(notation, "")), Content.Caws.Descendants().FirstOrDefault(Function(e) e.Attribute("Notation") IsNot Nothing AndAlso
                                (Content.Attr(e, "Notation") = notation OrElse Content.FriendlyOf(Content.Attr(e, "Notation")) = notation)))
                    If el Is Nothing Then
                        Program.Reply(ctx, 404, "text/html; charset=utf-8", "<html><body><p>No guidance for " & HttpUtility.HtmlEncode(notation) & "</p></body></html>")
                        Return
                    End If
                    body = <div id=<%= Content.NotationOf(el) %>><h1><%= Content.FriendlyOf(Content.NotationOf(el)) & " " & Content.Attr(el, "Title") %></h1>
                               <p><%= If(el.Element("guidance")?.Value, "No guidance is given for this item.") %></p>
                               <%= el.Elements("keyword").Select(Function(k) <div id=<%= Content.Attr(k, "QUAVOVEXKeywordID") %>><h2><%= Content.Attr(k, "Name") %></h2>
                                                                                <%= If(k.Elements("value").Any(), <p>Suggested: <%= String.Join(", ", k.Elements("value").Select(Function(v) v.Value)) %></p>, Nothing) %></div>) %>
                           </div>
            End Select
            Program.Reply(ctx, 200, "text/html; charset=utf-8", (<html><head><title>Guidance</title></head><body><%= body %></body></html>).ToString())
        End Sub

        Private Function Outline(el As XElement) As XElement
            Dim children = el.Elements().Where(Function(e) e.Name = "subgroup" OrElse e.Name = "worksection").ToList()
            Return <li><%= Content.FriendlyOf(Content.NotationOf(el)) & " " & Content.Attr(el, "Title") %><%= If(children.Any(), <ul><%= children.Select(AddressOf Outline) %></ul>, Nothing) %></li>
        End Function

        ' ---- COBie template and report resources ----

        Public Sub Cobie(ctx As HttpListenerContext, rest As String)
            Dim name = Uri.UnescapeDataString(rest).Replace("\"c, "/"c)
            If name.Equals("template.xlsx", StringComparison.OrdinalIgnoreCase) Then
                Using pck As New OfficeOpenXml.ExcelPackage()
                    For Each sheet In Content.Service.Element("cobie").Elements("sheet")
                        Dim ws = pck.Workbook.Worksheets.Add(Content.Attr(sheet, "Name"))
                        Dim cols = Content.Attr(sheet, "Columns").Split(","c)
                        For i = 0 To cols.Length - 1
                            ws.Cells(1, i + 1).Value = cols(i)
                        Next
                    Next
                    Program.Reply(ctx, 200, "application/vnd.openxmlformats-officedocument.spreadsheetml.sheet", pck.GetAsByteArray())
                End Using
            ElseIf name.StartsWith("ReportResources/", StringComparison.OrdinalIgnoreCase) AndAlso name.EndsWith(".svg", StringComparison.OrdinalIgnoreCase) Then
                Program.Reply(ctx, 200, "image/svg+xml", (<svg xmlns="http://www.w3.org/2000/svg" width="160" height="24"><text x="0" y="18"><%= Content.Attr(Content.Caws, "Source") %></text></svg>).ToString())
            ElseIf name.StartsWith("ReportResources/", StringComparison.OrdinalIgnoreCase) AndAlso name.EndsWith(".png", StringComparison.OrdinalIgnoreCase) Then
                Using bmp As New Drawing.Bitmap(16, 16), g = Drawing.Graphics.FromImage(bmp), ms As New MemoryStream()
                    g.Clear(Drawing.Color.SeaGreen)
                    bmp.Save(ms, Drawing.Imaging.ImageFormat.Png)
                    Program.Reply(ctx, 200, "image/png", ms.ToArray())
                End Using
            Else
                Program.Reply(ctx, 404, "text/plain", "Not served by the stand-in: " & name)
            End If
        End Sub

        ' ---- Service messages ----

        Public Sub ServiceMessages(ctx As HttpListenerContext)
            Dim v As Version = Nothing
            If Not Version.TryParse(If(ctx.Request.QueryString("version"), ""), v) Then v = New Version(0, 0, 0, 0)
            Dim list = Content.Service.Elements("message").Where(Function(m) New Version(Content.Attr(m, "MinVersion", "0.0.0.0")) <= v AndAlso v <= New Version(Content.Attr(m, "MaxVersion", "99.0.0.0")))
            Program.Reply(ctx, 200, "text/xml; charset=utf-8", (<messages><%= list.Select(Function(m) New XElement(m)) %></messages>).ToString())
        End Sub

    End Module

End Namespace
