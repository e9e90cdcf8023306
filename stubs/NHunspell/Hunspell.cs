// Stand-in for NHunspell's Hunspell class: only the members that SelvoTo calls. The work is
// done by the managed WeCantSpell.Hunspell port; NHunspell itself (native Hunspell) is not served.
using System;
using System.Collections.Generic;
using System.Linq;
using WeCantSpell.Hunspell;

namespace NHunspell
{
    public class Hunspell : IDisposable
    {
        private WordList _words;

        public Hunspell(string affFile, string dictFile)
        {
            _words = WordList.CreateFromFiles(dictFile, affFile);
        }

        public bool Spell(string word)
        {
            return Words.Check(word);
        }

        public List<string> Suggest(string word)
        {
            return Words.Suggest(word).ToList();
        }

        /// <summary>Adds a word to the in-memory dictionary (the files are not changed).</summary>
        public bool Add(string word)
        {
            return Words.Add(word);
        }

        public void Dispose()
        {
            _words = null;
        }

        private WordList Words
        {
            get
            {
                if (_words == null) throw new ObjectDisposedException("Hunspell");
                return _words;
            }
        }
    }
}
