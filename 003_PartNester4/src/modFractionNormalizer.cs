using Microsoft.CodeAnalysis.CSharp.Scripting;
using Microsoft.CodeAnalysis.Scripting;
using Microsoft.VisualBasic.CompilerServices;
using System;
using System.Collections.Immutable;
using System.Globalization;
using System.Text.RegularExpressions;
using System.Threading.Tasks;

namespace PartNester4
{
[StandardModule]
    internal static class modFractionNormalizer
    {
        // Convert a user-entered expression into a pure Roslyn-safe decimal string
        private static string NormalizeToDecimalExpression(string input)
        {
            if (input == null) return "";

            string s = input.Trim();

            // Convert fraction slash used by some fonts
            s = s.Replace("⁄", "/");

            // Strip thousands separators (1,234 → 1234)
            s = System.Text.RegularExpressions.Regex.Replace(s, @"(?<=\d),(?=\d{3}(\D|$))", "");

            // ------ Handle MIXED FRACTIONS: "7 1/2", "7  1/2", "7 1/2 + 1", etc. ------
            // Pattern: whole number + whole fraction
            s = System.Text.RegularExpressions.Regex.Replace(
                s,
                @"(?<![\w\.])(-?\d+)\s+(\d+)\s*/\s*(\d+)(?![\w\.])",
                delegate(Match m) {
                    string whole = m.Groups[1].Value;
                    string numerator = m.Groups[2].Value;
                    string denominator = m.Groups[3].Value;

                    // Add parentheses to protect precedence:
                    // whole - (numerator / denominator) for negative wholes, whole + (numerator / denominator) otherwise
                    if (whole.StartsWith("-"))
                        return string.Format("({0}m - ({1}m/{2}m))", whole, numerator, denominator);
                    return string.Format("({0}m + ({1}m/{2}m))", whole, numerator, denominator);
                });

            // ------ Handle normal fractions: "1/2", "10/4", "5/2" ------
            s = System.Text.RegularExpressions.Regex.Replace(
                s,
                @"(?<![\w\.])(?<!/)(\d+)\s*/\s*(\d+)(?!\s*/\s*\d)(?![\w\.])",
                "($1m/$2m)");

            // ------ Pad leading-dot decimals: ".5" → "0.5m" ------
            s = System.Text.RegularExpressions.Regex.Replace(
                s,
                @"(?<![\w])\.(\d+)(?![\w])(?!(\s*[mMdDfF]))",
                "0.$1m");

            // ------ Convert bare numbers to M (do NOT convert fractions) ------
            s = System.Text.RegularExpressions.Regex.Replace(
                s,
                @"(?<![\w\.])(\d+(\.\d+)?)(?![\w\.])(?!(\s*[mMdDfF]))",
                "$1m");

            return s;
        }


        // Only numeric literals (with optional exponent / type suffix), arithmetic operators and parentheses
        private static bool IsArithmeticExpression(string expr)
        {
            // The allowed character set blocks identifiers, calls and strings before text reaches
            // the script engine.
            if (!Regex.IsMatch(expr, @"^[0-9\s.+\-*/%()mMdDfFeE]*$"))
                return false;
            // Every letter must directly follow a digit or dot (literal suffix / exponent)
            return !Regex.IsMatch(expr, @"(?<![0-9.])[A-Za-z]");
        }

        private static async Task<string> EvalScriptTextAsync(string expr)
        {
            // Every literal carries the m suffix, so the arithmetic runs in decimal and 1/3 keeps
            // decimal precision instead of double rounding.
            var result = await CSharpScript.EvaluateAsync<object>(expr).ConfigureAwait(false);
            return Convert.ToString(result, CultureInfo.InvariantCulture);
        }

        public static string EvaluateMathText(string input)
        {
            // 1. Normalize user text → Roslyn-safe decimal expression
            string normalized = NormalizeToDecimalExpression(input);

            if (!IsArithmeticExpression(normalized))
                throw new Exception(
                    $"Invalid expression. Normalized: {normalized}");

            // 2. Run C# expression through Roslyn
            try
            {
                // Blocks until the script finishes; the ConfigureAwait(false) above keeps the
                // continuation off the caller's context.
                return EvalScriptTextAsync(normalized).GetAwaiter().GetResult();
            }
            catch (Exception ex)
            {
                // Engine failures such as division by zero or a compile error are rethrown with
                // the normalized text, keeping the original as the inner exception.
                throw new Exception(
                    $"Invalid expression. Normalized: {normalized}", ex);
            }
        }
    }
}
