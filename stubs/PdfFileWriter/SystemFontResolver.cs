// Stand-in for the PdfFileWriter library: finds the font files for PDFsharp: a TrueType file of the asked family in the system's font folders, else a like sans-serif family found there, else the font that comes with PDFsharp.
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using PdfSharp.Fonts;
using PdfSharp.WPFonts;

namespace PdfFileWriter
{
    internal class SystemFontResolver : IFontResolver
    {
        private const string BundledBold = "bundled:bold";
        private const string BundledRegular = "bundled:regular";

        private static readonly string[] LikeFamilies = { "arial", "liberationsans", "dejavusans", "freesans" };

        private readonly Dictionary<string, string> files = new Dictionary<string, string>();

        public SystemFontResolver()
        {
            string home = Environment.GetFolderPath(Environment.SpecialFolder.UserProfile);
            string[] folders =
            {
                Environment.GetFolderPath(Environment.SpecialFolder.Fonts),
                "/usr/share/fonts", "/usr/local/share/fonts", Path.Combine(home, ".fonts"), Path.Combine(home, ".local/share/fonts"),
            };
            foreach (string folder in folders.Where(f => f != "" && Directory.Exists(f)))
            {
                foreach (string file in Directory.EnumerateFiles(folder, "*.ttf", SearchOption.AllDirectories))
                {
                    string key = Key(Path.GetFileNameWithoutExtension(file));
                    if (!files.ContainsKey(key))
                    {
                        files[key] = file;
                    }
                }
            }
        }

        private string Find(string family, bool isBold, bool isItalic)
        {
            string[] endings = isBold && isItalic ? new[] { "bolditalic", "boldoblique", "bi", "z" }
                : isBold ? new[] { "bold", "bd", "b" }
                : isItalic ? new[] { "italic", "oblique", "i" }
                : new[] { "", "regular", "book", "r" };
            foreach (string ending in endings)
            {
                if (files.TryGetValue(family + ending, out string file))
                {
                    return file;
                }
            }
            return null;
        }

        public byte[] GetFont(string faceName)
        {
            if (faceName == BundledBold)
            {
                return FontDataHelper.SegoeWPBold;
            }
            if (faceName == BundledRegular)
            {
                return FontDataHelper.SegoeWP;
            }
            return File.ReadAllBytes(faceName);
        }

        private static string Key(string name)
        {
            return new string(name.ToLowerInvariant().Where(char.IsLetterOrDigit).ToArray());
        }

        public FontResolverInfo ResolveTypeface(string familyName, bool isBold, bool isItalic)
        {
            foreach (string family in new[] { Key(familyName) }.Concat(LikeFamilies))
            {
                string file = Find(family, isBold, isItalic) ?? (isItalic ? Find(family, isBold, false) : null);
                if (file != null)
                {
                    return new FontResolverInfo(file);
                }
            }
            return new FontResolverInfo(isBold ? BundledBold : BundledRegular);
        }
    }
}
