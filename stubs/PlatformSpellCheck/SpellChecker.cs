// Stand-in for PlatformSpellCheck.SpellChecker, the Windows-only spell checker that 007's
// cWinSpellCheck calls (no registry serves it here). Only the members cWinSpellCheck calls.
// The checking is done by WeCantSpell.Hunspell with the system's hunspell dictionaries
// (/usr/share/hunspell/xx_YY.aff + .dic); the supported languages are the dictionaries found.
using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Text.RegularExpressions;
using WeCantSpell.Hunspell;

namespace PlatformSpellCheck
{
    public sealed class SpellChecker : IDisposable
    {
        private const string DictionaryFolder = "/usr/share/hunspell";

        private static readonly Regex WordPattern = new Regex(@"[\p{L}\p{M}]+(?:['’][\p{L}\p{M}]+)*");

        private WordList _words;
        private readonly HashSet<string> _ignored = new HashSet<string>(StringComparer.Ordinal);

        /// <summary>Checker for the user's language, else en-US, else the first dictionary found.</summary>
        public SpellChecker() : this(DefaultTag())
        {
        }

        public SpellChecker(string languageTag)
        {
            LanguageTag = SupportedLanguages.FirstOrDefault(t => string.Equals(t, languageTag, StringComparison.OrdinalIgnoreCase));
            if (LanguageTag == null)
                throw new ArgumentException("No dictionary for language '" + languageTag + "'.", nameof(languageTag));
            string basePath = Path.Combine(DictionaryFolder, LanguageTag.Replace('-', '_'));
            _words = WordList.CreateFromFiles(basePath + ".dic", basePath + ".aff");
        }

        public string LanguageTag { get; }

        /// <summary>The tags (xx-YY) of the dictionaries that have both their .aff and .dic files.</summary>
        public static IEnumerable<string> SupportedLanguages
        {
            get
            {
                if (!Directory.Exists(DictionaryFolder))
                    return new string[0];
                return Directory.GetFiles(DictionaryFolder, "*.dic")
                    .Where(f => File.Exists(Path.ChangeExtension(f, ".aff")))
                    .Select(f => Path.GetFileNameWithoutExtension(f).Replace('_', '-'))
                    .OrderBy(t => t, StringComparer.Ordinal)
                    .ToList();
            }
        }

        public static bool IsLanguageSupported(string languageTag)
        {
            return SupportedLanguages.Any(t => string.Equals(t, languageTag, StringComparison.OrdinalIgnoreCase));
        }

        /// <summary>One error for each word of the text that the dictionary doesn't hold.</summary>
        public IEnumerable<SpellingError> Check(string text)
        {
            var errors = new List<SpellingError>();
            foreach (Match m in WordPattern.Matches(text ?? string.Empty))
            {
                if (_ignored.Contains(m.Value) || _words.Check(m.Value))
                    continue;
                errors.Add(new SpellingError(_words.Suggest(m.Value).FirstOrDefault() ?? string.Empty));
            }
            return errors;
        }

        public IEnumerable<string> Suggestions(string word)
        {
            return _words.Suggest(word).ToList();
        }

        public void Add(string word)
        {
            _words.Add(word);
        }

        public void Ignore(string word)
        {
            _ignored.Add(word);
        }

        public void Dispose()
        {
            _words = null;
        }

        private static string DefaultTag()
        {
            string user = CultureInfo.CurrentUICulture.Name;
            if (user.Length > 0 && IsLanguageSupported(user))
                return user;
            if (IsLanguageSupported("en-US"))
                return "en-US";
            return SupportedLanguages.FirstOrDefault() ?? "en-US";
        }
    }

    public sealed class SpellingError
    {
        internal SpellingError(string recommendedReplacement)
        {
            RecommendedReplacement = recommendedReplacement;
        }

        /// <summary>The dictionary's first suggestion for the word, or empty when it has none.</summary>
        public string RecommendedReplacement { get; }
    }
}
