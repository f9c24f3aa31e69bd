using System;
using System.Diagnostics;
using System.Reflection;
using Microsoft.QualityTools.Testing.Fakes.Shims;

namespace ZXing.Datamatrix.Internal.Fakes
{
    /// <summary>Shim wrapper for ZXing.Datamatrix.Internal.Version.</summary>
    [ShimClass(typeof(global::ZXing.Datamatrix.Internal.Version))]
    [DebuggerNonUserCode]
    [DebuggerDisplay(@"Shim de Version")]
    public class ShimVersion : ShimBase<global::ZXing.Datamatrix.Internal.Version>
    {

        /// <summary>Initializes a new instance of the <see cref="ZXing.Datamatrix.Internal.Fakes.ShimVersion" /> class.</summary>
        public ShimVersion()
        {
        }

        /// <summary>Initializes a new instance of the <see cref="ZXing.Datamatrix.Internal.Fakes.ShimVersion" /> class.</summary>
        /// <param name="instance">The instance.</param>
        public ShimVersion(global::ZXing.Datamatrix.Internal.Version instance)
            : base(instance)
        {
        }

        /// <summary>Sets the static behavior.</summary>
        /// <param name="value">The value.</param>
        public static IShimBehavior Behavior
        {
            set
            {
                // Attaching a behavior to the type decides what every unshimmed Version member
                // does, for all instances, while a ShimsContext is open.
                ShimBehaviors.AttachToType(typeof(global::ZXing.Datamatrix.Internal.Version), value);
            }
        }

        #region Methods and constructors

        /// <summary>Sets the static fake behaviors.</summary>

        public static void BehaveAsCurrent()
        {
            // CurrentProxy sends unshimmed members to the real Version code, so one getter can be
            // faked while the others keep their real values.
            Behavior = ShimBehaviors.CurrentProxy;
        }

        /// <summary>Sets the static fake behaviors.</summary>

        public static void BehaveAsNotImplemented()
        {
            // With NotImplemented, any member without an explicit shim throws, so a getter the
            // test forgot to fake fails loudly.
            Behavior = ShimBehaviors.NotImplemented;
        }

        /// <summary>Sets the behavior of static constructor: Replaces the constructor implementation with the specified delegate.</summary>
        /// <param name="value">The value.</param>
        public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action StaticConstructor
        {
            [ShimMethod(".cctor", BindingFlags.Static | BindingFlags.NonPublic)]
            set
            {
                // A static constructor runs at most once per application domain, so this
                // replacement only takes effect if it is set before anything first touches
                // Version. The delegate takes no arguments and returns nothing.
                Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicStatic(value, typeof(global::ZXing.Datamatrix.Internal.Version), ".cctor", typeof(void), new System.Type[0]);
            }
        }

        /// <summary>Sets the behavior of ToString(): Replaces the implementation of ToString that takes  with the specified delegate.</summary>
        /// <param name="value">The value.</param>
        public Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<string> ToString
        {
            [ShimMethod("ToString", BindingFlags.Instance | BindingFlags.Public)]
            set
            {
                // The delegate takes no arguments; Uncurrify adds the Version as first argument
                // and this.Instance limits the replacement to the wrapped object.
                Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<global::ZXing.Datamatrix.Internal.Version, string>(value), typeof(global::ZXing.Datamatrix.Internal.Version), this.Instance, "ToString", typeof(string), new System.Type[0]);
            }
        }

        /// <summary>Sets the behavior of buildVersions(): Replaces the implementation of buildVersions that takes  with the specified delegate.</summary>
        /// <param name="value">The value.</param>
        public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<ZXing.Datamatrix.Internal.Version[]> buildVersions
        {
            [ShimMethod("buildVersions", BindingFlags.Static | BindingFlags.NonPublic)]
            set
            {
                // buildVersions is static and non-public, so the non-public static setter is used
                // and no instance is passed. The returned array replaces what the real method
                // would build; any result already taken from the real call before the shim is set
                // stays as it was.
                Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicStatic(value, typeof(global::ZXing.Datamatrix.Internal.Version), "buildVersions", typeof(ZXing.Datamatrix.Internal.Version[]), new System.Type[0]);
            }
        }

        /// <summary>Sets the behavior of getDataRegionSizeColumns(): Replaces the implementation of getDataRegionSizeColumns that takes  with the specified delegate.</summary>
        /// <param name="value">The value.</param>
        public Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<int> getDataRegionSizeColumns
        {
            [ShimMethod("getDataRegionSizeColumns", BindingFlags.Instance | BindingFlags.Public)]
            set
            {
                // Column and row getters are shimmed separately. To fake a non-square region such
                // as 12 rows by 26 columns, both must be set; otherwise the other one keeps the
                // type behavior.
                Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<global::ZXing.Datamatrix.Internal.Version, int>(value), typeof(global::ZXing.Datamatrix.Internal.Version), this.Instance, "getDataRegionSizeColumns", typeof(int), new System.Type[0]);
            }
        }

        /// <summary>Sets the behavior of getDataRegionSizeRows(): Replaces the implementation of getDataRegionSizeRows that takes  with the specified delegate.</summary>
        /// <param name="value">The value.</param>
        public Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<int> getDataRegionSizeRows
        {
            [ShimMethod("getDataRegionSizeRows", BindingFlags.Instance | BindingFlags.Public)]
            set
            {
                // Independent of the column shim above; setting only this one fakes just the row
                // count.
                Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<global::ZXing.Datamatrix.Internal.Version, int>(value), typeof(global::ZXing.Datamatrix.Internal.Version), this.Instance, "getDataRegionSizeRows", typeof(int), new System.Type[0]);
            }
        }

        /// <summary>Sets the behavior of getSymbolSizeColumns(): Replaces the implementation of getSymbolSizeColumns that takes  with the specified delegate.</summary>
        /// <param name="value">The value.</param>
        public Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<int> getSymbolSizeColumns
        {
            [ShimMethod("getSymbolSizeColumns", BindingFlags.Instance | BindingFlags.Public)]
            set
            {
                // The symbol size getters are also separate from the data region getters, so
                // faking the symbol size does not change the region sizes a caller reads.
                Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<global::ZXing.Datamatrix.Internal.Version, int>(value), typeof(global::ZXing.Datamatrix.Internal.Version), this.Instance, "getSymbolSizeColumns", typeof(int), new System.Type[0]);
            }
        }

        /// <summary>Sets the behavior of getSymbolSizeRows(): Replaces the implementation of getSymbolSizeRows that takes  with the specified delegate.</summary>
        /// <param name="value">The value.</param>
        public Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<int> getSymbolSizeRows
        {
            [ShimMethod("getSymbolSizeRows", BindingFlags.Instance | BindingFlags.Public)]
            set
            {
                // Pairs with the column shim above: a 10 by 10 symbol needs both set to 10.
                Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<global::ZXing.Datamatrix.Internal.Version, int>(value), typeof(global::ZXing.Datamatrix.Internal.Version), this.Instance, "getSymbolSizeRows", typeof(int), new System.Type[0]);
            }
        }

        /// <summary>Sets the behavior of getTotalCodewords(): Replaces the implementation of getTotalCodewords that takes  with the specified delegate.</summary>
        /// <param name="value">The value.</param>
        public Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<int> getTotalCodewords
        {
            [ShimMethod("getTotalCodewords", BindingFlags.Instance | BindingFlags.Public)]
            set
            {
                // Only this object's codeword count changes; other Version objects still answer
                // through the type behavior or the AllInstances shims.
                Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<global::ZXing.Datamatrix.Internal.Version, int>(value), typeof(global::ZXing.Datamatrix.Internal.Version), this.Instance, "getTotalCodewords", typeof(int), new System.Type[0]);
            }
        }

        /// <summary>Sets the behavior of getVersionForDimensions(System.Int32 , System.Int32): Replaces the implementation of getVersionForDimensions that takes System.Int32, System.Int32 with the specified delegate.</summary>
        /// <param name="value">The value.</param>
        public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<int, int, ZXing.Datamatrix.Internal.Version> getVersionForDimensionsInt32Int32
        {
            [ShimMethod("getVersionForDimensions", BindingFlags.Static | BindingFlags.Public)]
            set
            {
                // getVersionForDimensions is static and public, so no instance is bound. The
                // delegate receives the two ints in the order the real method declares them, and
                // whatever it returns, null included, goes straight back to the caller.
                Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicStatic(value, typeof(global::ZXing.Datamatrix.Internal.Version), "getVersionForDimensions", typeof(ZXing.Datamatrix.Internal.Version), new System.Type[] { typeof(int), typeof(int) });
            }
        }

        /// <summary>Sets the behavior of getVersionNumber(): Replaces the implementation of getVersionNumber that takes  with the specified delegate.</summary>
        /// <param name="value">The value.</param>
        public Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<int> getVersionNumber
        {
            [ShimMethod("getVersionNumber", BindingFlags.Instance | BindingFlags.Public)]
            set
            {
                // The number returned here need not agree with the size getters; each shim answers
                // on its own.
                Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<global::ZXing.Datamatrix.Internal.Version, int>(value), typeof(global::ZXing.Datamatrix.Internal.Version), this.Instance, "getVersionNumber", typeof(int), new System.Type[0]);
            }
        }
        #endregion

        /// <summary>Exposes static methods. For normal shims, use the enclosing type.</summary>
        public static class AllInstances
        {

            /// <summary>Sets the behavior of ToString(): Replaces the implementation of ToString that takes  with the specified delegate.</summary>
            /// <param name="value">The value.</param>
            public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.Datamatrix.Internal.Version, string> ToString01
            {
                [ShimMethod("ToString", BindingFlags.Instance | BindingFlags.Public)]
                set
                {
                    // The suffix keeps this property name apart from the inherited ToString, yet
                    // the method targeted is still ToString with no parameters.
                    Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::ZXing.Datamatrix.Internal.Version), null, "ToString", typeof(string), new System.Type[0]);
                }
            }

            /// <summary>Sets the behavior of getDataRegionSizeColumns(): Replaces the implementation of getDataRegionSizeColumns that takes  with the specified delegate.</summary>
            /// <param name="value">The value.</param>
            public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.Datamatrix.Internal.Version, int> getDataRegionSizeColumns
            {
                [ShimMethod("getDataRegionSizeColumns", BindingFlags.Instance | BindingFlags.Public)]
                set
                {
                    // A null instance applies this to every Version; the first argument is the
                    // object called, so one delegate can answer differently per object.
                    Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::ZXing.Datamatrix.Internal.Version), null, "getDataRegionSizeColumns", typeof(int), new System.Type[0]);
                }
            }

            /// <summary>Sets the behavior of getDataRegionSizeRows(): Replaces the implementation of getDataRegionSizeRows that takes  with the specified delegate.</summary>
            /// <param name="value">The value.</param>
            public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.Datamatrix.Internal.Version, int> getDataRegionSizeRows
            {
                [ShimMethod("getDataRegionSizeRows", BindingFlags.Instance | BindingFlags.Public)]
                set
                {
                    // Applies to every Version; set together with the column shim when a test
                    // needs both dimensions faked.
                    Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::ZXing.Datamatrix.Internal.Version), null, "getDataRegionSizeRows", typeof(int), new System.Type[0]);
                }
            }

            /// <summary>Sets the behavior of getSymbolSizeColumns(): Replaces the implementation of getSymbolSizeColumns that takes  with the specified delegate.</summary>
            /// <param name="value">The value.</param>
            public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.Datamatrix.Internal.Version, int> getSymbolSizeColumns
            {
                [ShimMethod("getSymbolSizeColumns", BindingFlags.Instance | BindingFlags.Public)]
                set
                {
                    // Applies to every Version; the delegate can read fields of the passed object
                    // to vary its answer.
                    Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::ZXing.Datamatrix.Internal.Version), null, "getSymbolSizeColumns", typeof(int), new System.Type[0]);
                }
            }

            /// <summary>Sets the behavior of getSymbolSizeRows(): Replaces the implementation of getSymbolSizeRows that takes  with the specified delegate.</summary>
            /// <param name="value">The value.</param>
            public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.Datamatrix.Internal.Version, int> getSymbolSizeRows
            {
                [ShimMethod("getSymbolSizeRows", BindingFlags.Instance | BindingFlags.Public)]
                set
                {
                    // Applies to every Version; pairs with the column shim above for a full symbol
                    // size.
                    Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::ZXing.Datamatrix.Internal.Version), null, "getSymbolSizeRows", typeof(int), new System.Type[0]);
                }
            }

            /// <summary>Sets the behavior of getTotalCodewords(): Replaces the implementation of getTotalCodewords that takes  with the specified delegate.</summary>
            /// <param name="value">The value.</param>
            public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.Datamatrix.Internal.Version, int> getTotalCodewords
            {
                [ShimMethod("getTotalCodewords", BindingFlags.Instance | BindingFlags.Public)]
                set
                {
                    // Applies to every Version, so code that sums codewords over several objects
                    // sees the faked count for each.
                    Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::ZXing.Datamatrix.Internal.Version), null, "getTotalCodewords", typeof(int), new System.Type[0]);
                }
            }

            /// <summary>Sets the behavior of getVersionNumber(): Replaces the implementation of getVersionNumber that takes  with the specified delegate.</summary>
            /// <param name="value">The value.</param>
            public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.Datamatrix.Internal.Version, int> getVersionNumber
            {
                [ShimMethod("getVersionNumber", BindingFlags.Instance | BindingFlags.Public)]
                set
                {
                    // Applies to every Version; the type array is empty because getVersionNumber
                    // takes no parameters.
                    Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::ZXing.Datamatrix.Internal.Version), null, "getVersionNumber", typeof(int), new System.Type[0]);
                }
            }
        }
    }
}
