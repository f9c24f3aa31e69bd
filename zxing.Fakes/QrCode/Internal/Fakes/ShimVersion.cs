namespace ZXing.QrCode.Internal.Fakes
{
    using System;
    using System.Diagnostics;
    using System.Reflection;
    using Microsoft.QualityTools.Testing.Fakes;
    using Microsoft.QualityTools.Testing.Fakes.Shims;

    /// <summary>Shim type for ZXing.QrCode.Internal.Version</summary>
    [ShimClass(typeof(global::ZXing.QrCode.Internal.Version))]
    [DebuggerDisplay("Shim de Version")]
    [DebuggerNonUserCode]
    public class ShimVersion : ShimBase<global::ZXing.QrCode.Internal.Version>
    {
        #region Constructors

        /// <summary>Sets a value indicating whether the shims for the type should attach implicitly or need to be attached explicitly (Fakes.ShimsBehavior sets the default - Shim for Attach and Instance for EnableStaticAttachBehavior).</summary>
        public static IShimBehavior Behavior { set { ShimBehaviors.AttachToType(typeof(global::ZXing.QrCode.Internal.Version), value); } }

        /// <summary>Sets the ShimBehavior to CurrentProxy.</summary>
        public static void BehaveAsCurrent() { ShimVersion.Behavior = ShimBehaviors.CurrentProxy; }

        /// <summary>Sets the ShimBehavior to NotImplemented.</summary>
        public static void BehaveAsNotImplemented() { ShimVersion.Behavior = ShimBehaviors.NotImplemented; }

        /// <summary>
        /// Parameterless form, leaving ShimBase to supply the Instance that the per-instance
        /// setters below target. The constructor shims in the static region work differently.
        /// ConstructorInt32Int32ArrayVersionECBlocksArray and StaticConstructor replace the body of
        /// the private constructor and the type initializer, so the original setup does not run
        /// while they are set. The delegate then has to provide whatever state later calls on that
        /// Version read.
        /// </summary>
        public ShimVersion() { }
        /// <summary>
        /// Binds this shim to an existing Version object. Every instance-level setter below passes
        /// this.Instance as the target, so a delegate assigned through this shim replaces the
        /// member for that one object only, and other Version objects keep their real behaviour or
        /// whatever AllInstances sets. These per-instance delegates take no Version argument.
        /// Uncurrify wraps them into the receiver-first form that the runtime registers, so a
        /// lambda can reach the object only by capturing it.
        /// </summary>
        public ShimVersion(global::ZXing.QrCode.Internal.Version instance) : base(instance) { }

        #endregion

        #region Static Methods

        /// <summary>Sets the shim for the Version constructor with signature ctor(Int32, Int32[], Version+ECBlocks[]).</summary>
        public static FakesDelegates.Action<global::ZXing.QrCode.Internal.Version, int, int[], global::ZXing.QrCode.Internal.Version.ECBlocks[]> ConstructorInt32Int32ArrayVersionECBlocksArray { [ShimMethod(".ctor", BindingFlags.Instance | BindingFlags.NonPublic)] set { ShimRuntime.SetShimNonPublicInstance((Delegate)value, typeof(global::ZXing.QrCode.Internal.Version), (object)null, ".ctor", typeof(void), new Type[] { typeof(int), typeof(int[]), typeof(global::ZXing.QrCode.Internal.Version.ECBlocks[]) }); } }

        /// <summary>Sets the static constructor.</summary>
        public static FakesDelegates.Action StaticConstructor { [ShimMethod(".cctor", BindingFlags.Static | BindingFlags.NonPublic)] set { ShimRuntime.SetShimNonPublicStatic((Delegate)value, typeof(global::ZXing.QrCode.Internal.Version), ".cctor", typeof(void), new Type[] { }); } }

        /// <summary>Sets the static implementation of the buildVersions method.</summary>
        public static FakesDelegates.Func<global::ZXing.QrCode.Internal.Version[]> buildVersions { [ShimMethod("buildVersions", BindingFlags.Static | BindingFlags.NonPublic)] set { ShimRuntime.SetShimNonPublicStatic((Delegate)value, typeof(global::ZXing.QrCode.Internal.Version), "buildVersions", typeof(global::ZXing.QrCode.Internal.Version[]), new Type[] { }); } }

        /// <summary>Sets the static implementation of the decodeVersionInformation method.</summary>
        public static FakesDelegates.Func<int, global::ZXing.QrCode.Internal.Version> decodeVersionInformationInt32 { [ShimMethod("decodeVersionInformation", BindingFlags.Static | BindingFlags.NonPublic)] set { ShimRuntime.SetShimNonPublicStatic((Delegate)value, typeof(global::ZXing.QrCode.Internal.Version), "decodeVersionInformation", typeof(global::ZXing.QrCode.Internal.Version), new Type[] { typeof(int) }); } }

        /// <summary>Sets the static implementation of the getProvisionalVersionForDimension method.</summary>
        public static FakesDelegates.Func<int, global::ZXing.QrCode.Internal.Version> getProvisionalVersionForDimensionInt32 { [ShimMethod("getProvisionalVersionForDimension", BindingFlags.Static | BindingFlags.Public)] set { ShimRuntime.SetShimPublicStatic((Delegate)value, typeof(global::ZXing.QrCode.Internal.Version), "getProvisionalVersionForDimension", typeof(global::ZXing.QrCode.Internal.Version), new Type[] { typeof(int) }); } }

        /// <summary>Sets the static implementation of the getVersionForNumber method.</summary>
        public static FakesDelegates.Func<int, global::ZXing.QrCode.Internal.Version> getVersionForNumberInt32 { [ShimMethod("getVersionForNumber", BindingFlags.Static | BindingFlags.Public)] set { ShimRuntime.SetShimPublicStatic((Delegate)value, typeof(global::ZXing.QrCode.Internal.Version), "getVersionForNumber", typeof(global::ZXing.QrCode.Internal.Version), new Type[] { typeof(int) }); } }

        #endregion

        #region Nested type: AllInstances

        /// <summary>
        /// Setters here pass null as the target object, so a delegate applies to every Version,
        /// including objects created inside the library where a test cannot reach them. Because no
        /// object is bound, each delegate receives the Version being called as its first argument
        /// and must use that rather than a captured one. Each member is found by its name string
        /// and parameter Type array. If the library renames a member or changes its parameter
        /// types, these no longer match it. Shims act only inside an active ShimsContext, so assign
        /// them after the context is created. They stop applying when it is disposed.
        /// </summary>
        public static class AllInstances
        {
            #region Methods

            /// <summary>Sets the shim for the buildFunctionPattern method on all instances of type Version.</summary>
            public static FakesDelegates.Func<global::ZXing.QrCode.Internal.Version, global::ZXing.Common.BitMatrix> buildFunctionPattern { [ShimMethod("buildFunctionPattern", BindingFlags.Instance | BindingFlags.NonPublic)] set { ShimRuntime.SetShimNonPublicInstance((Delegate)value, typeof(global::ZXing.QrCode.Internal.Version), (object)null, "buildFunctionPattern", typeof(global::ZXing.Common.BitMatrix), new Type[] { }); } }

            /// <summary>Sets the shim for the getECBlocksForLevel method on all instances of type Version.</summary>
            public static FakesDelegates.Func<global::ZXing.QrCode.Internal.Version, global::ZXing.QrCode.Internal.ErrorCorrectionLevel, global::ZXing.QrCode.Internal.Version.ECBlocks> getECBlocksForLevelErrorCorrectionLevel { [ShimMethod("getECBlocksForLevel", BindingFlags.Instance | BindingFlags.Public)] set { ShimRuntime.SetShimPublicInstance((Delegate)value, typeof(global::ZXing.QrCode.Internal.Version), (object)null, "getECBlocksForLevel", typeof(global::ZXing.QrCode.Internal.Version.ECBlocks), new Type[] { typeof(global::ZXing.QrCode.Internal.ErrorCorrectionLevel) }); } }

            /// <summary>Sets the shim for the ToString method on all instances of type Version.</summary>
            public static FakesDelegates.Func<global::ZXing.QrCode.Internal.Version, string> ToString01 { [ShimMethod("ToString", BindingFlags.Instance | BindingFlags.Public)] set { ShimRuntime.SetShimPublicInstance((Delegate)value, typeof(global::ZXing.QrCode.Internal.Version), (object)null, "ToString", typeof(string), new Type[] { }); } }

            #endregion

            #region Properties

            /// <summary>Sets the shim for the AlignmentPatternCenters property on all instances of type Version.</summary>
            public static FakesDelegates.Func<global::ZXing.QrCode.Internal.Version, int[]> AlignmentPatternCentersGet { [ShimMethod("get_AlignmentPatternCenters", BindingFlags.Instance | BindingFlags.Public)] set { ShimRuntime.SetShimPublicInstance((Delegate)value, typeof(global::ZXing.QrCode.Internal.Version), (object)null, "get_AlignmentPatternCenters", typeof(int[]), new Type[] { }); } }

            /// <summary>Sets the shim for the DimensionForVersion property on all instances of type Version.</summary>
            public static FakesDelegates.Func<global::ZXing.QrCode.Internal.Version, int> DimensionForVersionGet { [ShimMethod("get_DimensionForVersion", BindingFlags.Instance | BindingFlags.Public)] set { ShimRuntime.SetShimPublicInstance((Delegate)value, typeof(global::ZXing.QrCode.Internal.Version), (object)null, "get_DimensionForVersion", typeof(int), new Type[] { }); } }

            /// <summary>Sets the shim for the TotalCodewords property on all instances of type Version.</summary>
            public static FakesDelegates.Func<global::ZXing.QrCode.Internal.Version, int> TotalCodewordsGet { [ShimMethod("get_TotalCodewords", BindingFlags.Instance | BindingFlags.Public)] set { ShimRuntime.SetShimPublicInstance((Delegate)value, typeof(global::ZXing.QrCode.Internal.Version), (object)null, "get_TotalCodewords", typeof(int), new Type[] { }); } }

            /// <summary>Sets the shim for the VersionNumber property on all instances of type Version.</summary>
            public static FakesDelegates.Func<global::ZXing.QrCode.Internal.Version, int> VersionNumberGet { [ShimMethod("get_VersionNumber", BindingFlags.Instance | BindingFlags.Public)] set { ShimRuntime.SetShimPublicInstance((Delegate)value, typeof(global::ZXing.QrCode.Internal.Version), (object)null, "get_VersionNumber", typeof(int), new Type[] { }); } }

            #endregion
        }

        #endregion

        #region Properties

        /// <summary>Sets the shim for the buildFunctionPattern method on instances of type Version.</summary>
        public FakesDelegates.Func<global::ZXing.Common.BitMatrix> buildFunctionPattern { [ShimMethod("buildFunctionPattern", BindingFlags.Instance | BindingFlags.NonPublic)] set { ShimRuntime.SetShimNonPublicInstance((Delegate)FakesExtensions.Uncurrify<global::ZXing.QrCode.Internal.Version, global::ZXing.Common.BitMatrix>(value), typeof(global::ZXing.QrCode.Internal.Version), (object)this.Instance, "buildFunctionPattern", typeof(global::ZXing.Common.BitMatrix), new Type[] { }); } }

        /// <summary>Sets the shim for the getECBlocksForLevel method on instances of type Version.</summary>
        public FakesDelegates.Func<global::ZXing.QrCode.Internal.ErrorCorrectionLevel, global::ZXing.QrCode.Internal.Version.ECBlocks> getECBlocksForLevelErrorCorrectionLevel { [ShimMethod("getECBlocksForLevel", BindingFlags.Instance | BindingFlags.Public)] set { ShimRuntime.SetShimPublicInstance((Delegate)FakesExtensions.Uncurrify<global::ZXing.QrCode.Internal.Version, global::ZXing.QrCode.Internal.ErrorCorrectionLevel, global::ZXing.QrCode.Internal.Version.ECBlocks>(value), typeof(global::ZXing.QrCode.Internal.Version), (object)this.Instance, "getECBlocksForLevel", typeof(global::ZXing.QrCode.Internal.Version.ECBlocks), new Type[] { typeof(global::ZXing.QrCode.Internal.ErrorCorrectionLevel) }); } }

        /// <summary>Sets the shim for the ToString method on instances of type Version.</summary>
        public FakesDelegates.Func<string> ToString { [ShimMethod("ToString", BindingFlags.Instance | BindingFlags.Public)] set { ShimRuntime.SetShimPublicInstance((Delegate)FakesExtensions.Uncurrify<global::ZXing.QrCode.Internal.Version, string>(value), typeof(global::ZXing.QrCode.Internal.Version), (object)this.Instance, "ToString", typeof(string), new Type[] { }); } }

        /// <summary>Sets the shim for the AlignmentPatternCenters property on instances of type Version.</summary>
        public FakesDelegates.Func<int[]> AlignmentPatternCentersGet { [ShimMethod("get_AlignmentPatternCenters", BindingFlags.Instance | BindingFlags.Public)] set { ShimRuntime.SetShimPublicInstance((Delegate)FakesExtensions.Uncurrify<global::ZXing.QrCode.Internal.Version, int[]>(value), typeof(global::ZXing.QrCode.Internal.Version), (object)this.Instance, "get_AlignmentPatternCenters", typeof(int[]), new Type[] { }); } }

        /// <summary>Sets the shim for the DimensionForVersion property on instances of type Version.</summary>
        public FakesDelegates.Func<int> DimensionForVersionGet { [ShimMethod("get_DimensionForVersion", BindingFlags.Instance | BindingFlags.Public)] set { ShimRuntime.SetShimPublicInstance((Delegate)FakesExtensions.Uncurrify<global::ZXing.QrCode.Internal.Version, int>(value), typeof(global::ZXing.QrCode.Internal.Version), (object)this.Instance, "get_DimensionForVersion", typeof(int), new Type[] { }); } }

        /// <summary>Sets the shim for the TotalCodewords property on instances of type Version.</summary>
        public FakesDelegates.Func<int> TotalCodewordsGet { [ShimMethod("get_TotalCodewords", BindingFlags.Instance | BindingFlags.Public)] set { ShimRuntime.SetShimPublicInstance((Delegate)FakesExtensions.Uncurrify<global::ZXing.QrCode.Internal.Version, int>(value), typeof(global::ZXing.QrCode.Internal.Version), (object)this.Instance, "get_TotalCodewords", typeof(int), new Type[] { }); } }

        /// <summary>Sets the shim for the VersionNumber property on instances of type Version.</summary>
        public FakesDelegates.Func<int> VersionNumberGet { [ShimMethod("get_VersionNumber", BindingFlags.Instance | BindingFlags.Public)] set { ShimRuntime.SetShimPublicInstance((Delegate)FakesExtensions.Uncurrify<global::ZXing.QrCode.Internal.Version, int>(value), typeof(global::ZXing.QrCode.Internal.Version), (object)this.Instance, "get_VersionNumber", typeof(int), new Type[] { }); } }

        #endregion

        #region Nested type: ShimECB

        /// <summary>Shim type for ZXing.QrCode.Internal.Version+ECB</summary>
        [ShimClass(typeof(global::ZXing.QrCode.Internal.Version.ECB))]
        [DebuggerDisplay("Shim de ECB")]
        public class ShimECB : ShimBase<global::ZXing.QrCode.Internal.Version.ECB>
        {
            #region Constructors

            /// <summary>Sets a value indicating whether the shims for the type should attach implicitly or need to be attached explicitly (Fakes.ShimsBehavior sets the default - Shim for Attach and Instance for EnableStaticAttachBehavior).</summary>
            public static IShimBehavior Behavior { set { ShimBehaviors.AttachToType(typeof(global::ZXing.QrCode.Internal.Version.ECB), value); } }

            /// <summary>Sets the ShimBehavior to CurrentProxy.</summary>
            public static void BehaveAsCurrent() { ShimVersion.ShimECB.Behavior = ShimBehaviors.CurrentProxy; }

            /// <summary>Sets the ShimBehavior to NotImplemented.</summary>
            public static void BehaveAsNotImplemented() { ShimVersion.ShimECB.Behavior = ShimBehaviors.NotImplemented; }

            /// <summary>
            /// Parameterless form, with ShimBase supplying the ECB that the per-instance setters
            /// act on. A test that needs an ECB with given values can shim CountGet and
            /// DataCodewordsGet on that object instead of going through the non-public constructor.
            /// </summary>
            public ShimECB() { }
            /// <summary>
            /// Binds to one existing ECB. CountGet and DataCodewordsGet set through this shim
            /// affect that object alone, because the setters pass this.Instance. Other ECB objects,
            /// including those held in an ECBlocks array, keep their own values unless AllInstances
            /// is also set.
            /// </summary>
            public ShimECB(global::ZXing.QrCode.Internal.Version.ECB instance) : base(instance) { }

            #endregion

            #region Static Methods

            /// <summary>Sets the shim for the ECB constructor with signature ctor(Int32, Int32).</summary>
            public static FakesDelegates.Action<global::ZXing.QrCode.Internal.Version.ECB, int, int> ConstructorInt32Int32 { [ShimMethod(".ctor", BindingFlags.Instance | BindingFlags.NonPublic)] set { ShimRuntime.SetShimNonPublicInstance((Delegate)value, typeof(global::ZXing.QrCode.Internal.Version.ECB), (object)null, ".ctor", typeof(void), new Type[] { typeof(int), typeof(int) }); } }

            #endregion

            #region Nested type: AllInstances

            /// <summary>
            /// Applies to every ECB, with the ECB being read passed as the first argument. Only the
            /// Count and DataCodewords getters can be replaced here. The ECB constructor shim sits
            /// in the static region of ShimECB because it receives the object under construction as
            /// its first argument. While that constructor shim is set, the original constructor
            /// body does not run for any new ECB.
            /// </summary>
            public static class AllInstances
            {
                #region Properties

                /// <summary>Sets the shim for the Count property on all instances of type ECB.</summary>
                public static FakesDelegates.Func<global::ZXing.QrCode.Internal.Version.ECB, int> CountGet { [ShimMethod("get_Count", BindingFlags.Instance | BindingFlags.Public)] set { ShimRuntime.SetShimPublicInstance((Delegate)value, typeof(global::ZXing.QrCode.Internal.Version.ECB), (object)null, "get_Count", typeof(int), new Type[] { }); } }

                /// <summary>Sets the shim for the DataCodewords property on all instances of type ECB.</summary>
                public static FakesDelegates.Func<global::ZXing.QrCode.Internal.Version.ECB, int> DataCodewordsGet { [ShimMethod("get_DataCodewords", BindingFlags.Instance | BindingFlags.Public)] set { ShimRuntime.SetShimPublicInstance((Delegate)value, typeof(global::ZXing.QrCode.Internal.Version.ECB), (object)null, "get_DataCodewords", typeof(int), new Type[] { }); } }

                #endregion
            }

            #endregion

            #region Properties

            /// <summary>Sets the shim for the Count property on instances of type ECB.</summary>
            public FakesDelegates.Func<int> CountGet { [ShimMethod("get_Count", BindingFlags.Instance | BindingFlags.Public)] set { ShimRuntime.SetShimPublicInstance((Delegate)FakesExtensions.Uncurrify<global::ZXing.QrCode.Internal.Version.ECB, int>(value), typeof(global::ZXing.QrCode.Internal.Version.ECB), (object)this.Instance, "get_Count", typeof(int), new Type[] { }); } }

            /// <summary>Sets the shim for the DataCodewords property on instances of type ECB.</summary>
            public FakesDelegates.Func<int> DataCodewordsGet { [ShimMethod("get_DataCodewords", BindingFlags.Instance | BindingFlags.Public)] set { ShimRuntime.SetShimPublicInstance((Delegate)FakesExtensions.Uncurrify<global::ZXing.QrCode.Internal.Version.ECB, int>(value), typeof(global::ZXing.QrCode.Internal.Version.ECB), (object)this.Instance, "get_DataCodewords", typeof(int), new Type[] { }); } }

            #endregion
        }

        #endregion

        #region Nested type: ShimECBlocks

        /// <summary>Shim type for ZXing.QrCode.Internal.Version+ECBlocks</summary>
        [ShimClass(typeof(global::ZXing.QrCode.Internal.Version.ECBlocks))]
        [DebuggerDisplay("Shim de ECBlocks")]
        public class ShimECBlocks : ShimBase<global::ZXing.QrCode.Internal.Version.ECBlocks>
        {
            #region Constructors

            /// <summary>Sets a value indicating whether the shims for the type should attach implicitly or need to be attached explicitly (Fakes.ShimsBehavior sets the default - Shim for Attach and Instance for EnableStaticAttachBehavior).</summary>
            public static IShimBehavior Behavior { set { ShimBehaviors.AttachToType(typeof(global::ZXing.QrCode.Internal.Version.ECBlocks), value); } }

            /// <summary>Sets the ShimBehavior to CurrentProxy.</summary>
            public static void BehaveAsCurrent() { ShimVersion.ShimECBlocks.Behavior = ShimBehaviors.CurrentProxy; }

            /// <summary>Sets the ShimBehavior to NotImplemented.</summary>
            public static void BehaveAsNotImplemented() { ShimVersion.ShimECBlocks.Behavior = ShimBehaviors.NotImplemented; }

            /// <summary>
            /// Parameterless form, with ShimBase supplying the ECBlocks that the per-instance
            /// setters act on. The ConstructorInt32VersionECBArray shim in the static region
            /// replaces the non-public constructor body for every new ECBlocks while it is set.
            /// </summary>
            public ShimECBlocks() { }
            /// <summary>
            /// Binds to one existing ECBlocks. getECBlocks and the three getters set through this
            /// shim affect only that object. AllInstances reaches every ECBlocks, including those a
            /// Version returns from getECBlocksForLevel.
            /// </summary>
            public ShimECBlocks(global::ZXing.QrCode.Internal.Version.ECBlocks instance) : base(instance) { }

            #endregion

            #region Static Methods

            /// <summary>Sets the shim for the ECBlocks constructor with signature ctor(Int32, Version+ECB[]).</summary>
            public static FakesDelegates.Action<global::ZXing.QrCode.Internal.Version.ECBlocks, int, global::ZXing.QrCode.Internal.Version.ECB[]> ConstructorInt32VersionECBArray { [ShimMethod(".ctor", BindingFlags.Instance | BindingFlags.NonPublic)] set { ShimRuntime.SetShimNonPublicInstance((Delegate)value, typeof(global::ZXing.QrCode.Internal.Version.ECBlocks), (object)null, ".ctor", typeof(void), new Type[] { typeof(int), typeof(global::ZXing.QrCode.Internal.Version.ECB[]) }); } }

            #endregion

            #region Nested type: AllInstances

            /// <summary>
            /// Each setter here replaces only the member it names on every ECBlocks. getECBlocks,
            /// NumBlocksGet, ECCodewordsPerBlockGet and TotalECCodewordsGet are independent shims.
            /// If the code under test reads several of them together, a test that shims one should
            /// give the others matching values, or the figures it combines will disagree.
            /// getECBlocks returns the ECB array itself, so a test that returns a shared array
            /// hands the same object to every caller.
            /// </summary>
            public static class AllInstances
            {
                #region Methods

                /// <summary>Sets the shim for the getECBlocks method on all instances of type ECBlocks.</summary>
                public static FakesDelegates.Func<global::ZXing.QrCode.Internal.Version.ECBlocks, global::ZXing.QrCode.Internal.Version.ECB[]> getECBlocks { [ShimMethod("getECBlocks", BindingFlags.Instance | BindingFlags.Public)] set { ShimRuntime.SetShimPublicInstance((Delegate)value, typeof(global::ZXing.QrCode.Internal.Version.ECBlocks), (object)null, "getECBlocks", typeof(global::ZXing.QrCode.Internal.Version.ECB[]), new Type[] { }); } }

                #endregion

                #region Properties

                /// <summary>Sets the shim for the ECCodewordsPerBlock property on all instances of type ECBlocks.</summary>
                public static FakesDelegates.Func<global::ZXing.QrCode.Internal.Version.ECBlocks, int> ECCodewordsPerBlockGet { [ShimMethod("get_ECCodewordsPerBlock", BindingFlags.Instance | BindingFlags.Public)] set { ShimRuntime.SetShimPublicInstance((Delegate)value, typeof(global::ZXing.QrCode.Internal.Version.ECBlocks), (object)null, "get_ECCodewordsPerBlock", typeof(int), new Type[] { }); } }

                /// <summary>Sets the shim for the NumBlocks property on all instances of type ECBlocks.</summary>
                public static FakesDelegates.Func<global::ZXing.QrCode.Internal.Version.ECBlocks, int> NumBlocksGet { [ShimMethod("get_NumBlocks", BindingFlags.Instance | BindingFlags.Public)] set { ShimRuntime.SetShimPublicInstance((Delegate)value, typeof(global::ZXing.QrCode.Internal.Version.ECBlocks), (object)null, "get_NumBlocks", typeof(int), new Type[] { }); } }

                /// <summary>Sets the shim for the TotalECCodewords property on all instances of type ECBlocks.</summary>
                public static FakesDelegates.Func<global::ZXing.QrCode.Internal.Version.ECBlocks, int> TotalECCodewordsGet { [ShimMethod("get_TotalECCodewords", BindingFlags.Instance | BindingFlags.Public)] set { ShimRuntime.SetShimPublicInstance((Delegate)value, typeof(global::ZXing.QrCode.Internal.Version.ECBlocks), (object)null, "get_TotalECCodewords", typeof(int), new Type[] { }); } }

                #endregion
            }

            #endregion

            #region Properties

            /// <summary>Sets the shim for the getECBlocks method on instances of type ECBlocks.</summary>
            public FakesDelegates.Func<global::ZXing.QrCode.Internal.Version.ECB[]> getECBlocks { [ShimMethod("getECBlocks", BindingFlags.Instance | BindingFlags.Public)] set { ShimRuntime.SetShimPublicInstance((Delegate)FakesExtensions.Uncurrify<global::ZXing.QrCode.Internal.Version.ECBlocks, global::ZXing.QrCode.Internal.Version.ECB[]>(value), typeof(global::ZXing.QrCode.Internal.Version.ECBlocks), (object)this.Instance, "getECBlocks", typeof(global::ZXing.QrCode.Internal.Version.ECB[]), new Type[] { }); } }

            /// <summary>Sets the shim for the ECCodewordsPerBlock property on instances of type ECBlocks.</summary>
            public FakesDelegates.Func<int> ECCodewordsPerBlockGet { [ShimMethod("get_ECCodewordsPerBlock", BindingFlags.Instance | BindingFlags.Public)] set { ShimRuntime.SetShimPublicInstance((Delegate)FakesExtensions.Uncurrify<global::ZXing.QrCode.Internal.Version.ECBlocks, int>(value), typeof(global::ZXing.QrCode.Internal.Version.ECBlocks), (object)this.Instance, "get_ECCodewordsPerBlock", typeof(int), new Type[] { }); } }

            /// <summary>Sets the shim for the NumBlocks property on instances of type ECBlocks.</summary>
            public FakesDelegates.Func<int> NumBlocksGet { [ShimMethod("get_NumBlocks", BindingFlags.Instance | BindingFlags.Public)] set { ShimRuntime.SetShimPublicInstance((Delegate)FakesExtensions.Uncurrify<global::ZXing.QrCode.Internal.Version.ECBlocks, int>(value), typeof(global::ZXing.QrCode.Internal.Version.ECBlocks), (object)this.Instance, "get_NumBlocks", typeof(int), new Type[] { }); } }

            /// <summary>Sets the shim for the TotalECCodewords property on instances of type ECBlocks.</summary>
            public FakesDelegates.Func<int> TotalECCodewordsGet { [ShimMethod("get_TotalECCodewords", BindingFlags.Instance | BindingFlags.Public)] set { ShimRuntime.SetShimPublicInstance((Delegate)FakesExtensions.Uncurrify<global::ZXing.QrCode.Internal.Version.ECBlocks, int>(value), typeof(global::ZXing.QrCode.Internal.Version.ECBlocks), (object)this.Instance, "get_TotalECCodewords", typeof(int), new Type[] { }); } }

            #endregion
        }

        #endregion
    }
}
