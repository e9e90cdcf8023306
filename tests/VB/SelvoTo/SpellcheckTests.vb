Imports System.Reflection
Imports ElteNex.Settings
Imports NHunspell
Imports SelvoTo

''' <summary>
''' The spell checker's jobs, on the dictionaries shipped beside the program (en_GB from
''' hunspell-en-gb, the product word list and custom.dic).
''' </summary>
<Collection("Installed here")>
Public Class SpellcheckTests
    Implements IDisposable

    ''' <summary>Each test starts, and leaves, the custom dictionary as shipped: empty.</summary>
    Public Sub New()
        ' xUnit builds a new instance for each test, so this runs before every test.
        File.WriteAllText(SpellCheckerSettings.CustomDictionaryPath(), "")
    End Sub

    ''' <summary>
    ''' Dispose runs after each test, so no word a test adds carries into the next one.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        File.WriteAllText(SpellCheckerSettings.CustomDictionaryPath(), "")
    End Sub

    ''' <summary>
    ''' Loads the shipped affix and dictionary files, then adds the custom and product word lists.
    ''' Each call reads the custom file again.
    ''' </summary>
    Private Shared Function NewSpeller() As Hunspell
        Dim objSpell As New Hunspell(SpellCheckerSettings.HunspellAffPath(), SpellCheckerSettings.HunspellDicPath())
        SpellcheckManager.ReadFromCustomAndQUAVOVEXDictionary(objSpell)
        Return objSpell
    End Function

    <Fact>
    Public Sub MisspeltWordIsFlaggedWithTheRightSuggestion()
        Using objSpell = NewSpeller()
            Assert.False(objSpell.Spell("recieve"))
            Assert.Contains("receive", objSpell.Suggest("recieve"))
            Assert.True(objSpell.Spell("colour"))
            ' From the product word list.
            Assert.True(objSpell.Spell("Uniclass"))
        End Using
    End Sub

    <Fact>
    Public Sub AddedWordIsKeptInTheCustomDictionary()
        Using objSpell = NewSpeller()
            Assert.False(objSpell.Spell("Plinthwork"))
            ' The word is passed with a trailing space, yet it is checked without one.
            SpellcheckManager.AddToCustomDictionary("Plinthwork ", objSpell)
            Assert.True(objSpell.Spell("Plinthwork"))
        End Using
        ' Each entry returned is indexed, and its first element holds the word.
        Assert.Contains(SpellcheckManager.GetWordsFromDictionary(enuDictionary.CustomDictionary), Function(w) w(0) = "Plinthwork")
        ' A fresh speller reads the custom file again, so this shows the word reached the file and
        ' not just the first speller.
        Using objSpell = NewSpeller()
            Assert.True(objSpell.Spell("Plinthwork"))
        End Using
    End Sub

    <Fact>
    Public Sub WordListAddsAndDeletesCustomWords()
        ' Seeds two words, so the list starts with a count of 2.
        SpellcheckManager.AddToCustomDictionary(New String() {"Grotwall", "Plinthwork"}, Nothing, False)
        Using frm As New frmWordList(NewSpeller())
            ' The form's controls are reached through its non-public instance properties, looked
            ' up by name with reflection.
            Dim ctl = Function(strName As String) frm.GetType().GetProperty(strName, BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(frm)
            frm.Show()
            Assert.Equal(2, ctl("lvWords").Items.Count)
            ctl("txtWord").Text = "Spandrelling"
            ctl("btnAdd").PerformClick()
            ctl("txtWord").Text = "Grotwall"
            ctl("btnDelete").PerformClick()
            ctl("btnOK").PerformClick()
            Assert.True(frm.SpellChecker.Spell("Spandrelling"))
        End Using
        ' After "Grotwall" is deleted and "Spandrelling" is added, the file must hold exactly
        ' these two lines, in this order.
        Assert.Equal({"Plinthwork", "Spandrelling"}, File.ReadAllLines(SpellCheckerSettings.CustomDictionaryPath()))
    End Sub

End Class
