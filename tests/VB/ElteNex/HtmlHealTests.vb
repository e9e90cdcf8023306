Imports ElteNex.Util

Namespace ElteNexTests

    Public Class HtmlHealTests

        <Fact>
        Public Sub HealDropsTagsThatAreNotProperlyClosed()
            ' The balanced pair stays; a tag closed out of order, one never closed and a stray
            ' closing tag go, and their text stays.
            Assert.Equal("<p><b>bold both</b> text</p>", HTMLHeal.Heal("<p><b>bold <i>both</b> text</p>"))
            Assert.Equal("open bold", HTMLHeal.Heal("<p>open <b>bold"))
            Assert.Equal("text more", HTMLHeal.Heal("text</i> more"))
        End Sub

        <Fact>
        Public Sub AnEndTagClosesOnlyItsOwnElementNotOneWhoseNameItBegins()
            ' The unclosed line break goes as any unclosed tag does; the bold and its text stay.
            Assert.Equal("<b>one two</b>", HTMLHeal.Heal("<b>one <br>two</b>"))
        End Sub

        <Fact>
        Public Sub ALessThanSignThatStartsNoTagIsKeptAsText()
            Assert.Equal("a &lt; b <b>c</b>", HTMLHeal.Heal("a < b <b>c</b>"))
        End Sub

        <Fact>
        Public Sub ClearHtmlTagsLeavesOnlyTheText()
            Assert.Equal("a b c", HtmlUtils.ClearHTMLTags("<p class='x'>a <b>b</b> <span>c</span><br/></p>"))
        End Sub

    End Class

End Namespace
