// Stand-in for PDFsharp 1.3x's XPrivateFontCollection (new, AddFont(bytes, family)), which
// PdfSharpCore lacks: fonts added here are served to PdfSharpCore through a font resolver that
// falls back to the one in force (PdfSharpCore's own, which reads the system's font folders).
using System;
using System.Collections.Concurrent;

namespace PdfSharpCore.Fonts
{
    /// <summary>
    /// Fonts added here go process-wide into one resolver that becomes PdfSharpCore's global
    /// resolver and falls back to the one in force before. Unlike PDFsharp's collection, which
    /// keeps each face it is given, a family here holds only its last added bytes, and bold or
    /// italic requests get those bytes with simulated styling.
    /// </summary>
    public sealed class XPrivateFontCollection
    {
        public void AddFont(byte[] fontData, string familyName)
        {
            if (fontData == null) throw new ArgumentNullException(nameof(fontData));
            if (string.IsNullOrEmpty(familyName)) throw new ArgumentNullException(nameof(familyName));
            PrivateFontResolver.Install().Add(familyName, fontData);
        }
    }

    internal sealed class PrivateFontResolver : IFontResolver
    {
        private static readonly object Gate = new object();
        private static PrivateFontResolver _installed;
        private readonly IFontResolver _fallback;
        private readonly ConcurrentDictionary<string, byte[]> _fonts = new ConcurrentDictionary<string, byte[]>(StringComparer.OrdinalIgnoreCase);

        private PrivateFontResolver(IFontResolver fallback) { _fallback = fallback; }

        public static PrivateFontResolver Install()
        {
            lock (Gate)
            {
                if (_installed == null)
                {
                    _installed = new PrivateFontResolver(GlobalFontSettings.FontResolver ?? new PdfSharpCore.Utils.FontResolver());
                    GlobalFontSettings.FontResolver = _installed;
                }
                return _installed;
            }
        }

        public void Add(string familyName, byte[] data) { _fonts[familyName] = data; }

        public string DefaultFontName { get { return _fallback.DefaultFontName; } }

        public FontResolverInfo ResolveTypeface(string familyName, bool isBold, bool isItalic)
        {
            if (_fonts.ContainsKey(familyName)) return new FontResolverInfo(familyName, isBold, isItalic);
            return _fallback.ResolveTypeface(familyName, isBold, isItalic);
        }

        public byte[] GetFont(string faceName)
        {
            byte[] data;
            return _fonts.TryGetValue(faceName, out data) ? data : _fallback.GetFont(faceName);
        }
    }
}
