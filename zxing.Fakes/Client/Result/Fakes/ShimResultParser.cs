/*
 * Lets tests detour the constructors and static helpers of ResultParser under Microsoft Fakes.
 * Apart from the wrapping constructor and the behavior settings, every property is static. The
 * static helpers register through ShimRuntime's static entry points, so one assignment replaces a
 * helper for all callers at once. parseResult is the only helper registered as public static, and
 * the rest go through the non-public static path. Each call names the method and gives its return
 * type and parameter types, which is how overloads such as the two maybeAppend forms are kept
 * apart.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Text;
using Microsoft.QualityTools.Testing.Fakes;
using Microsoft.QualityTools.Testing.Fakes.Shims;
using ZXing.Client.Result;

namespace ZXing.Client.Result.Fakes
{
    /// <summary>
    /// Test stubs for ResultParser
    /// </summary>
    [ShimClass(typeof(ResultParser))]
    [DebuggerDisplay("Shim de ResultParser")]
    [DebuggerNonUserCode]
    public class ShimResultParser : ShimBase<ResultParser>
    {
        /// <summary>
        /// Wraps an existing ResultParser, although none of the properties below pass
        /// this.Instance.
        /// </summary>
        public ShimResultParser(ResultParser instance)
            : base(instance)
        {
        }

        public static void BehaveAsCurrent()
        {
            Behavior = ShimBehaviors.CurrentProxy;
        }

        /// <summary>
        /// Makes any ResultParser member without a detour throw ShimNotImplementedException while
        /// shims are active.
        /// </summary>
        public static void BehaveAsNotImplemented()
        {
            Behavior = ShimBehaviors.NotImplemented;
        }

        public static IShimBehavior Behavior
        {
            set
            {
                ShimBehaviors.AttachToType(typeof(ResultParser), value);
            }
        }

        /// <summary>
        /// Detours the parameterless constructor for every ResultParser. The delegate receives only
        /// the object being built.
        /// </summary>
        public static FakesDelegates.Action<ResultParser> Constructor
        {
            [ShimMethod(".ctor", 36)]
            set
            {
                ShimRuntime.SetShimNonPublicInstance(value, typeof(ResultParser), null, ".ctor", typeof(void), new Type[0]);
            }
        }

        /// <summary>
        /// Replaces the type initializer itself, so any static fields ResultParser sets there keep
        /// their default values unless the delegate assigns them.
        /// </summary>
        public static FakesDelegates.Action StaticConstructor
        {
            [ShimMethod(".cctor", 40)]
            set
            {
                ShimRuntime.SetShimNonPublicStatic(value, typeof(ResultParser), ".cctor", typeof(void), new Type[0]);
            }
        }

        public static FakesDelegates.Action<string, IDictionary<string, string>> appendKeyValueStringIDictionaryOfStringString
        {
            [ShimMethod("appendKeyValue", 40)]
            set
            {
                ShimRuntime.SetShimNonPublicStatic(value, typeof(ResultParser), "appendKeyValue", typeof(void), new Type[] { typeof(string), typeof(IDictionary<string, string>) });
            }
        }

        public static FakesDelegates.Func<char[], int> findFirstEscapeCharArray
        {
            [ShimMethod("findFirstEscape", 40)]
            set
            {
                // The array parameter is spelled typeof(char).MakeArrayType() so the lookup
                // matches the single char[] parameter, and the int return type must match as well.
                ShimRuntime.SetShimNonPublicStatic(value, typeof(ResultParser), "findFirstEscape", typeof(int), new Type[] { typeof(char).MakeArrayType() });
            }
        }

        public static FakesDelegates.Func<string, int, bool> isStringOfDigitsStringInt32
        {
            [ShimMethod("isStringOfDigits", 40)]
            set
            {
                ShimRuntime.SetShimNonPublicStatic(value, typeof(ResultParser), "isStringOfDigits", typeof(bool), new Type[] { typeof(string), typeof(int) });
            }
        }

        /// <summary>
        /// Differs from isStringOfDigits by its extra int parameter, and the registration relies on
        /// the full parameter list to select it.
        /// </summary>
        public static FakesDelegates.Func<string, int, int, bool> isSubstringOfDigitsStringInt32Int32
        {
            [ShimMethod("isSubstringOfDigits", 40)]
            set
            {
                ShimRuntime.SetShimNonPublicStatic(value, typeof(ResultParser), "isSubstringOfDigits", typeof(bool), new Type[] { typeof(string), typeof(int), typeof(int) });
            }
        }

        /// <summary>
        /// Returns string[]. matchSinglePrefixedField below takes the same four parameters and
        /// differs only in name and in its string return type.
        /// </summary>
        public static FakesDelegates.Func<string, string, char, bool, string[]> matchPrefixedFieldStringStringCharBoolean
        {
            [ShimMethod("matchPrefixedField", 40)]
            set
            {
                ShimRuntime.SetShimNonPublicStatic(value, typeof(ResultParser), "matchPrefixedField", typeof(string).MakeArrayType(), new Type[] { typeof(string), typeof(string), typeof(char), typeof(bool) });
            }
        }

        public static FakesDelegates.Func<string, string, char, bool, string> matchSinglePrefixedFieldStringStringCharBoolean
        {
            [ShimMethod("matchSinglePrefixedField", 40)]
            set
            {
                ShimRuntime.SetShimNonPublicStatic(value, typeof(ResultParser), "matchSinglePrefixedField", typeof(string), new Type[] { typeof(string), typeof(string), typeof(char), typeof(bool) });
            }
        }

        /// <summary>
        /// Registered as non-public static here, whereas the ParsedResult shim registers its
        /// maybeAppend as public static; each targets its own declaring type.
        /// </summary>
        public static FakesDelegates.Action<string[], StringBuilder> maybeAppendStringArrayStringBuilder
        {
            [ShimMethod("maybeAppend", 40)]
            set
            {
                ShimRuntime.SetShimNonPublicStatic(value, typeof(ResultParser), "maybeAppend", typeof(void), new Type[] { typeof(string).MakeArrayType(), typeof(StringBuilder) });
            }
        }

        public static FakesDelegates.Action<string, StringBuilder> maybeAppendStringStringBuilder
        {
            [ShimMethod("maybeAppend", 40)]
            set
            {
                ShimRuntime.SetShimNonPublicStatic(value, typeof(ResultParser), "maybeAppend", typeof(void), new Type[] { typeof(string), typeof(StringBuilder) });
            }
        }

        public static FakesDelegates.Func<string, string[]> maybeWrapString
        {
            [ShimMethod("maybeWrap", 40)]
            set
            {
                ShimRuntime.SetShimNonPublicStatic(value, typeof(ResultParser), "maybeWrap", typeof(string).MakeArrayType(), new Type[] { typeof(string) });
            }
        }

        public static FakesDelegates.Func<char, int> parseHexDigitChar
        {
            [ShimMethod("parseHexDigit", 40)]
            set
            {
                ShimRuntime.SetShimNonPublicStatic(value, typeof(ResultParser), "parseHexDigit", typeof(int), new Type[] { typeof(char) });
            }
        }

        public static FakesDelegates.Func<string, IDictionary<string, string>> parseNameValuePairsString
        {
            [ShimMethod("parseNameValuePairs", 40)]
            set
            {
                ShimRuntime.SetShimNonPublicStatic(value, typeof(ResultParser), "parseNameValuePairs", typeof(IDictionary<string, string>), new Type[] { typeof(string) });
            }
        }

        /// <summary>
        /// global:: is needed because, inside ZXing.Client.Result.Fakes, the bare name Result would
        /// resolve to the ZXing.Client.Result namespace instead of the ZXing.Result class.
        /// </summary>
        public static FakesDelegates.Func<global::ZXing.Result, ParsedResult> parseResultResult
        {
            [ShimMethod("parseResult", 24)]
            set
            {
                ShimRuntime.SetShimPublicStatic(value, typeof(ResultParser), "parseResult", typeof(ParsedResult), new Type[] { typeof(global::ZXing.Result) });
            }
        }

        /// <summary>
        /// Like urlDecode below, this takes and returns a single string, so only the method name
        /// decides which helper gets detoured.
        /// </summary>
        public static FakesDelegates.Func<string, string> unescapeBackslashString
        {
            [ShimMethod("unescapeBackslash", 40)]
            set
            {
                ShimRuntime.SetShimNonPublicStatic(value, typeof(ResultParser), "unescapeBackslash", typeof(string), new Type[] { typeof(string) });
            }
        }

        public static FakesDelegates.Func<string, string> urlDecodeString
        {
            [ShimMethod("urlDecode", 40)]
            set
            {
                ShimRuntime.SetShimNonPublicStatic(value, typeof(ResultParser), "urlDecode", typeof(string), new Type[] { typeof(string) });
            }
        }
    }
}
