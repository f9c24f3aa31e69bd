namespace ZXing.OneD.RSS.Fakes
{
    using Microsoft.QualityTools.Testing.Fakes.Shims;
    using Microsoft.QualityTools.Testing.Fakes;
    using global::System;
    using global::System.Linq;
    using global::System.Text;
    using global::System.Collections.Generic;
    using global::System.IO;
    using global::System.Diagnostics;
    using global::System.Diagnostics.CodeAnalysis;
    using global::System.Runtime.CompilerServices;
    using global::System.ComponentModel;

    
    
    /// <summary>Shim class for ZXing.OneD.RSS.AbstractRSSReader.</summary>
    [DebuggerNonUserCode]
    [ShimClass(typeof(global::ZXing.OneD.RSS.AbstractRSSReader))]
    [DebuggerDisplay("Shim de AbstractRSSReader")]
    public class ShimAbstractRSSReader : ShimBase<global::ZXing.OneD.RSS.AbstractRSSReader>
    {
        /// <summary>Initializes a new instance of the <see cref="ShimAbstractRSSReader" /> class.</summary>
        /// <param name="instance">Instance of the surrogate to route calls to.</param>
        public ShimAbstractRSSReader(global::ZXing.OneD.RSS.AbstractRSSReader instance) : 
                base(instance)
        {
        }
        /// <summary>Sets the current behavior of all instances by adding a shim to a runtime type.</summary>
        public static void BehaveAsCurrent()
        {
            // Unshimmed members fall through to the real AbstractRSSReader code.
            Behavior = ShimBehaviors.CurrentProxy;
        }
        /// <summary>Sets the not-implemented behavior of all instances by adding a shim to a runtime type.</summary>
        public static void BehaveAsNotImplemented()
        {
            // Unshimmed members throw instead of running the real code, so a test fails on any
            // member it reaches without a shim.
            Behavior = ShimBehaviors.NotImplemented;
        }
        /// <summary>Sets the behavior of all instances by adding a shim to a runtime type.</summary>
        public static IShimBehavior Behavior { set {
            // Attaching a behavior to the type covers, on all instances, every member that has no
            // shim of its own. Like every shim here, it takes effect only inside a ShimsContext.
            Microsoft.QualityTools.Testing.Fakes.Shims.ShimBehaviors.AttachToType(typeof(ZXing.OneD.RSS.AbstractRSSReader), value);
        } }
        
        /// <summary>Binds a <see cref="ShimAbstractRSSReader" /> to a target instance.</summary>
        /// <param name="target">The target.</param>
        /// <returns>The same <see cref="ShimAbstractRSSReader" /> instance.</returns>
        public ShimAbstractRSSReader Bind(global::ZXing.Reader target)
        {
            // Rejecting null here means a missing target fails at once, naming the parameter.
            if ((target == null))
            {
                throw new global::System.ArgumentNullException("target");
            }
            // The third type argument names the interface whose members are bound on target.
            ShimRuntime.Bind<global::ZXing.OneD.RSS.AbstractRSSReader, ShimAbstractRSSReader, global::ZXing.Reader>(this, target);
            // Returning the shim lets a test chain further setup after Bind.
            return this;
        }
        
        /// <summary>Gets or sets the .ctor method which is set value will be called when instantiating a type.</summary>
        public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::ZXing.OneD.RSS.AbstractRSSReader> Constructor {
            // The second argument must agree with the ShimRuntime call beneath it. Read as
            // BindingFlags, 36 is Instance (4) plus NonPublic (32) and pairs with
            // SetShimNonPublicInstance. 40 is Static (8) plus NonPublic (32) and pairs with
            // SetShimNonPublicStatic. 20 is Instance (4) plus Public (16) and pairs with
            // SetShimPublicInstance. If a member's visibility changes, change both places
            // together.
            [ShimMethodAttribute(".ctor", 36)]
            set {
                // A constructor is an instance method, so the null target makes this delegate run
                // for every AbstractRSSReader built while it is set. The empty Type array selects
                // the parameterless constructor.
                ShimRuntime.SetShimNonPublicInstance(value, typeof(global::ZXing.OneD.RSS.AbstractRSSReader), null, ".ctor", typeof(void), new Type[0]);
            }
        }
        
        /// <summary>Gets or sets the .cctor method which is set value will be called when referencing a type.</summary>
        public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action StaticConstructor {
            [ShimMethodAttribute(".cctor", 40)]
            set {
                // A type initializer has no instance, so this uses the static call. Set it before
                // the test first touches the type, because a static constructor runs at most once.
                ShimRuntime.SetShimNonPublicStatic(value, typeof(global::ZXing.OneD.RSS.AbstractRSSReader), ".cctor", typeof(void), new Type[0]);
            }
        }
        
        /// <summary>Gets or sets a <b>static</b> shim for operation <b>ZXing.OneD.RSS.AbstractRSSReader.count</b>.</summary>
        public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<int[], int> countInt32Array {
            [ShimMethodAttribute("count", 40)]
            set {
                // The name, return type and parameter types together pick the method to detour. If
                // the library's count signature changes, this array must change with it.
                ShimRuntime.SetShimNonPublicStatic(value, typeof(global::ZXing.OneD.RSS.AbstractRSSReader), "count", typeof(int), new Type[] {
                            typeof(int).MakeArrayType()});
            }
        }
        
        /// <summary>Gets or sets a <b>static</b> shim for operation <b>ZXing.OneD.RSS.AbstractRSSReader.decrement</b>.</summary>
        public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<int[], float[]> decrementInt32ArraySingleArray {
            [ShimMethodAttribute("decrement", 40)]
            set {
                // Static, so no instance is involved and the detour holds for every caller. The
                // delegate receives the same two arrays the real method would.
                ShimRuntime.SetShimNonPublicStatic(value, typeof(global::ZXing.OneD.RSS.AbstractRSSReader), "decrement", typeof(void), new Type[] {
                            typeof(int).MakeArrayType(),
                            typeof(float).MakeArrayType()});
            }
        }
        
        /// <summary>Gets or sets an <b>instance</b> shim for operation <b>ZXing.OneD.RSS.AbstractRSSReader.getDataCharacterCounters</b>.</summary>
        /// <remarks>Applies only on the associated instance of AbstractRSSReader</remarks>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<int[]> getDataCharacterCounters {
            [ShimMethodAttribute("getDataCharacterCounters", 36)]
            set {
                // Uncurrify turns the parameterless delegate into one that also takes the reader.
                // Passing base.Instance limits the detour to the object this shim wraps, so other
                // readers keep running their own code.
                ShimRuntime.SetShimNonPublicInstance(value.Uncurrify<global::ZXing.OneD.RSS.AbstractRSSReader, int[]>(), typeof(global::ZXing.OneD.RSS.AbstractRSSReader), base.Instance, "getDataCharacterCounters", typeof(int).MakeArrayType(), new Type[0]);
            }
        }
        
        /// <summary>Gets or sets an <b>instance</b> shim for operation <b>ZXing.OneD.RSS.AbstractRSSReader.getDecodeFinderCounters</b>.</summary>
        /// <remarks>Applies only on the associated instance of AbstractRSSReader</remarks>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<int[]> getDecodeFinderCounters {
            [ShimMethodAttribute("getDecodeFinderCounters", 36)]
            set {
                ShimRuntime.SetShimNonPublicInstance(value.Uncurrify<global::ZXing.OneD.RSS.AbstractRSSReader, int[]>(), typeof(global::ZXing.OneD.RSS.AbstractRSSReader), base.Instance, "getDecodeFinderCounters", typeof(int).MakeArrayType(), new Type[0]);
            }
        }
        
        /// <summary>Gets or sets an <b>instance</b> shim for operation <b>ZXing.OneD.RSS.AbstractRSSReader.getEvenCounts</b>.</summary>
        /// <remarks>Applies only on the associated instance of AbstractRSSReader</remarks>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<int[]> getEvenCounts {
            [ShimMethodAttribute("getEvenCounts", 36)]
            set {
                ShimRuntime.SetShimNonPublicInstance(value.Uncurrify<global::ZXing.OneD.RSS.AbstractRSSReader, int[]>(), typeof(global::ZXing.OneD.RSS.AbstractRSSReader), base.Instance, "getEvenCounts", typeof(int).MakeArrayType(), new Type[0]);
            }
        }
        
        /// <summary>Gets or sets an <b>instance</b> shim for operation <b>ZXing.OneD.RSS.AbstractRSSReader.getEvenRoundingErrors</b>.</summary>
        /// <remarks>Applies only on the associated instance of AbstractRSSReader</remarks>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<float[]> getEvenRoundingErrors {
            [ShimMethodAttribute("getEvenRoundingErrors", 36)]
            set {
                ShimRuntime.SetShimNonPublicInstance(value.Uncurrify<global::ZXing.OneD.RSS.AbstractRSSReader, float[]>(), typeof(global::ZXing.OneD.RSS.AbstractRSSReader), base.Instance, "getEvenRoundingErrors", typeof(float).MakeArrayType(), new Type[0]);
            }
        }
        
        /// <summary>Gets or sets an <b>instance</b> shim for operation <b>ZXing.OneD.RSS.AbstractRSSReader.getOddCounts</b>.</summary>
        /// <remarks>Applies only on the associated instance of AbstractRSSReader</remarks>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<int[]> getOddCounts {
            [ShimMethodAttribute("getOddCounts", 36)]
            set {
                ShimRuntime.SetShimNonPublicInstance(value.Uncurrify<global::ZXing.OneD.RSS.AbstractRSSReader, int[]>(), typeof(global::ZXing.OneD.RSS.AbstractRSSReader), base.Instance, "getOddCounts", typeof(int).MakeArrayType(), new Type[0]);
            }
        }

        /// <summary>Gets or sets an <b>instance</b> shim for operation <b>ZXing.OneD.RSS.AbstractRSSReader.getOddRoundingErrors</b>.</summary>
        /// <remarks>Applies only on the associated instance of AbstractRSSReader</remarks>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<float[]> getOddRoundingErrors {
            [ShimMethodAttribute("getOddRoundingErrors", 36)]
            set {
                ShimRuntime.SetShimNonPublicInstance(value.Uncurrify<global::ZXing.OneD.RSS.AbstractRSSReader, float[]>(), typeof(global::ZXing.OneD.RSS.AbstractRSSReader), base.Instance, "getOddRoundingErrors", typeof(float).MakeArrayType(), new Type[0]);
            }
        }
        
        /// <summary>Gets or sets a <b>static</b> shim for operation <b>ZXing.OneD.RSS.AbstractRSSReader.increment</b>.</summary>
        public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<int[], float[]> incrementInt32ArraySingleArray {
            [ShimMethodAttribute("increment", 40)]
            set {
                ShimRuntime.SetShimNonPublicStatic(value, typeof(global::ZXing.OneD.RSS.AbstractRSSReader), "increment", typeof(void), new Type[] {
                            typeof(int).MakeArrayType(),
                            typeof(float).MakeArrayType()});
            }
        }
        
        /// <summary>Gets or sets a <b>static</b> shim for operation <b>ZXing.OneD.RSS.AbstractRSSReader.isFinderPattern</b>.</summary>
        public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<int[], bool> isFinderPatternInt32Array {
            [ShimMethodAttribute("isFinderPattern", 40)]
            set {
                ShimRuntime.SetShimNonPublicStatic(value, typeof(global::ZXing.OneD.RSS.AbstractRSSReader), "isFinderPattern", typeof(bool), new Type[] {
                            typeof(int).MakeArrayType()});
            }
        }
        
        /// <summary>Gets or sets a <b>static</b> shim for operation <b>ZXing.OneD.RSS.AbstractRSSReader.parseFinderValue</b>.</summary>
        public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.OutFunc<int[], int[][], int, bool> parseFinderValueInt32ArrayInt32ArrayArrayInt32Out {
            [ShimMethodAttribute("parseFinderValue", 40)]
            set {
                // Applying MakeArrayType twice builds the jagged int[][] parameter, and
                // MakeByRefType marks the trailing out int. In the OutFunc, the third type
                // argument is that out value and the last is the bool result.
                ShimRuntime.SetShimNonPublicStatic(value, typeof(global::ZXing.OneD.RSS.AbstractRSSReader), "parseFinderValue", typeof(bool), new Type[] {
                            typeof(int).MakeArrayType(),
                            typeof(int).MakeArrayType().MakeArrayType(),
                            typeof(int).MakeByRefType()});
            }
        }

        /// <summary>Gets or sets all instance methods available on this type.</summary>
        public static class AllInstances
        {

            /// <summary>Gets or sets all instance method shims for ZXing.OneD.RSS.AbstractRSSReader.getDataCharacterCounters.</summary>
            public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.OneD.RSS.AbstractRSSReader, int[]> getDataCharacterCounters
            {
                [ShimMethodAttribute("getDataCharacterCounters", 36)]
                set
                {
                    // The null target applies this delegate to every reader. Unlike the
                    // per-instance property, the delegate therefore receives the reader as its
                    // first argument.
                    ShimRuntime.SetShimNonPublicInstance(value, typeof(global::ZXing.OneD.RSS.AbstractRSSReader), null, "getDataCharacterCounters", typeof(int).MakeArrayType(), new Type[0]);
                }
            }

            /// <summary>Gets or sets all instance method shims for ZXing.OneD.RSS.AbstractRSSReader.getDecodeFinderCounters.</summary>
            public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.OneD.RSS.AbstractRSSReader, int[]> getDecodeFinderCounters
            {
                [ShimMethodAttribute("getDecodeFinderCounters", 36)]
                set
                {
                    ShimRuntime.SetShimNonPublicInstance(value, typeof(global::ZXing.OneD.RSS.AbstractRSSReader), null, "getDecodeFinderCounters", typeof(int).MakeArrayType(), new Type[0]);
                }
            }

            /// <summary>Gets or sets all instance method shims for ZXing.OneD.RSS.AbstractRSSReader.getEvenCounts.</summary>
            public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.OneD.RSS.AbstractRSSReader, int[]> getEvenCounts
            {
                [ShimMethodAttribute("getEvenCounts", 36)]
                set
                {
                    ShimRuntime.SetShimNonPublicInstance(value, typeof(global::ZXing.OneD.RSS.AbstractRSSReader), null, "getEvenCounts", typeof(int).MakeArrayType(), new Type[0]);
                }
            }

            /// <summary>Gets or sets all instance method shims for ZXing.OneD.RSS.AbstractRSSReader.getEvenRoundingErrors.</summary>
            public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.OneD.RSS.AbstractRSSReader, float[]> getEvenRoundingErrors
            {
                [ShimMethodAttribute("getEvenRoundingErrors", 36)]
                set
                {
                    ShimRuntime.SetShimNonPublicInstance(value, typeof(global::ZXing.OneD.RSS.AbstractRSSReader), null, "getEvenRoundingErrors", typeof(float).MakeArrayType(), new Type[0]);
                }
            }

            /// <summary>Gets or sets all instance method shims for ZXing.OneD.RSS.AbstractRSSReader.getOddCounts.</summary>
            public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.OneD.RSS.AbstractRSSReader, int[]> getOddCounts
            {
                [ShimMethodAttribute("getOddCounts", 36)]
                set
                {
                    ShimRuntime.SetShimNonPublicInstance(value, typeof(global::ZXing.OneD.RSS.AbstractRSSReader), null, "getOddCounts", typeof(int).MakeArrayType(), new Type[0]);
                }
            }

            /// <summary>Gets or sets all instance method shims for ZXing.OneD.RSS.AbstractRSSReader.getOddRoundingErrors.</summary>
            public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.OneD.RSS.AbstractRSSReader, float[]> getOddRoundingErrors
            {
                [ShimMethodAttribute("getOddRoundingErrors", 36)]
                set
                {
                    ShimRuntime.SetShimNonPublicInstance(value, typeof(global::ZXing.OneD.RSS.AbstractRSSReader), null, "getOddRoundingErrors", typeof(float).MakeArrayType(), new Type[0]);
                }
            }
        }
    }
}

namespace ZXing.OneD.RSS.Fakes
{
    using Microsoft.QualityTools.Testing.Fakes.Shims;
    using Microsoft.QualityTools.Testing.Fakes;
    using global::System;
    using global::System.Linq;
    using global::System.Text;
    using global::System.Collections.Generic;
    using global::System.IO;
    using global::System.Diagnostics;
    using global::System.Diagnostics.CodeAnalysis;
    using global::System.Runtime.CompilerServices;
    using global::System.ComponentModel;

    
    
    /// <summary>Shim class for ZXing.OneD.RSS.DataCharacter.</summary>
    [DebuggerNonUserCode]
    [ShimClass(typeof(global::ZXing.OneD.RSS.DataCharacter))]
    [DebuggerDisplay("Shim de DataCharacter")]
    public class ShimDataCharacter : ShimBase<global::ZXing.OneD.RSS.DataCharacter>
    {
        /// <summary>Initializes an unbound function shim (see Remarks).</summary>
        /// <remarks>For 'Instance' operations, make sure that when you use this shim object, you treat the instance as an additional first parameter to your delegate.</remarks>
        public ShimDataCharacter()
        {
        }

        /// <summary>Initializes a new instance of the <see cref="ShimDataCharacter" /> class.</summary>
        /// <param name="instance">Instance of the surrogate to route calls to.</param>
        public ShimDataCharacter(global::ZXing.OneD.RSS.DataCharacter instance) : 
                base(instance)
        {
        }
        /// <summary>Sets the current behavior of all instances by adding a shim to a runtime type.</summary>
        public static void BehaveAsCurrent()
        {
            Behavior = ShimBehaviors.CurrentProxy;
        }
        /// <summary>Sets the not-implemented behavior of all instances by adding a shim to a runtime type.</summary>
        public static void BehaveAsNotImplemented()
        {
            Behavior = ShimBehaviors.NotImplemented;
        }
        /// <summary>Sets the behavior of all instances by adding a shim to a runtime type.</summary>
        public static IShimBehavior Behavior { set {
            Microsoft.QualityTools.Testing.Fakes.Shims.ShimBehaviors.AttachToType(typeof(ZXing.OneD.RSS.DataCharacter), value);
        } }
        
        /// <summary>Gets or sets an <b>instance</b> shim for operation get_ChecksumPortion.</summary>
        /// <remarks>Applies only on the associated instance of DataCharacter</remarks>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<int> ChecksumPortionGet {
            [ShimMethodAttribute("get_ChecksumPortion", 20)]
            set {
                ShimRuntime.SetShimPublicInstance(value.Uncurrify<global::ZXing.OneD.RSS.DataCharacter, int>(), typeof(global::ZXing.OneD.RSS.DataCharacter), base.Instance, "get_ChecksumPortion", typeof(int), new Type[0]);
            }
        }
        
        /// <summary>Gets or sets an <b>instance</b> shim for operation set_ChecksumPortion.</summary>
        /// <remarks>Applies only on the associated instance of DataCharacter</remarks>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<int> ChecksumPortionSetInt32 {
            // The getter is public (20) but this setter is non-public (36), so the two accessors
            // of one property go through different ShimRuntime calls.
            [ShimMethodAttribute("set_ChecksumPortion", 36)]
            set {
                ShimRuntime.SetShimNonPublicInstance(value.Uncurrify<global::ZXing.OneD.RSS.DataCharacter, int>(), typeof(global::ZXing.OneD.RSS.DataCharacter), base.Instance, "set_ChecksumPortion", typeof(void), new Type[] {
                            typeof(int)});
            }
        }
        
        /// <summary>Gets or sets a <b>static</b> shim for .ctor</summary>
        public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::ZXing.OneD.RSS.DataCharacter, int, int> ConstructorInt32Int32 {
            [ShimMethodAttribute(".ctor", 20)]
            set {
                // The null target makes this apply to every construction through the two-int
                // constructor. The delegate receives the new DataCharacter first, then the two int
                // arguments in order.
                ShimRuntime.SetShimPublicInstance(value, typeof(global::ZXing.OneD.RSS.DataCharacter), null, ".ctor", typeof(void), new Type[] {
                            typeof(int),
                            typeof(int)});
            }
        }
        
        /// <summary>Gets or sets an <b>instance</b> shim for operation Equals.</summary>
        /// <remarks>Applies only on the associated instance of DataCharacter</remarks>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<object, bool> EqualsObject {
            [ShimMethodAttribute("Equals", 20)]
            set {
                // Only calls made on the bound DataCharacter reach this delegate. A call such as
                // other.Equals(bound) made on a different instance still runs the real code, so a
                // comparison can differ depending on which side it starts from.
                ShimRuntime.SetShimPublicInstance(value.Uncurrify<global::ZXing.OneD.RSS.DataCharacter, object, bool>(), typeof(global::ZXing.OneD.RSS.DataCharacter), base.Instance, "Equals", typeof(bool), new Type[] {
                            typeof(object)});
            }
        }
        
        /// <summary>Gets or sets an <b>instance</b> shim for operation GetHashCode.</summary>
        /// <remarks>Applies only on the associated instance of DataCharacter</remarks>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<int> GetHashCode {
            [ShimMethodAttribute("GetHashCode", 20)]
            set {
                // This replaces GetHashCode on the bound DataCharacter, not on the shim object
                // itself. Keep it consistent with any EqualsObject shim, because hashed
                // collections expect objects that compare equal to hash alike.
                ShimRuntime.SetShimPublicInstance(value.Uncurrify<global::ZXing.OneD.RSS.DataCharacter, int>(), typeof(global::ZXing.OneD.RSS.DataCharacter), base.Instance, "GetHashCode", typeof(int), new Type[0]);
            }
        }
        
        /// <summary>Gets or sets an <b>instance</b> shim for operation ToString.</summary>
        /// <remarks>Applies only on the associated instance of DataCharacter</remarks>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<string> ToString {
            // This replaces ToString on the bound DataCharacter only; the shim object's own
            // ToString is unaffected.
            [ShimMethodAttribute("ToString", 20)]
            set {
                ShimRuntime.SetShimPublicInstance(value.Uncurrify<global::ZXing.OneD.RSS.DataCharacter, string>(), typeof(global::ZXing.OneD.RSS.DataCharacter), base.Instance, "ToString", typeof(string), new Type[0]);
            }
        }
        
        /// <summary>Gets or sets an <b>instance</b> shim for operation get_Value.</summary>
        /// <remarks>Applies only on the associated instance of DataCharacter</remarks>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<int> ValueGet {
            [ShimMethodAttribute("get_Value", 20)]
            set {
                ShimRuntime.SetShimPublicInstance(value.Uncurrify<global::ZXing.OneD.RSS.DataCharacter, int>(), typeof(global::ZXing.OneD.RSS.DataCharacter), base.Instance, "get_Value", typeof(int), new Type[0]);
            }
        }
        
        /// <summary>Gets or sets an <b>instance</b> shim for operation set_Value.</summary>
        /// <remarks>Applies only on the associated instance of DataCharacter</remarks>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<int> ValueSetInt32 {
            [ShimMethodAttribute("set_Value", 36)]
            set {
                // Like set_ChecksumPortion, this setter is non-public (36) while its getter is
                // public (20).
                ShimRuntime.SetShimNonPublicInstance(value.Uncurrify<global::ZXing.OneD.RSS.DataCharacter, int>(), typeof(global::ZXing.OneD.RSS.DataCharacter), base.Instance, "set_Value", typeof(void), new Type[] {
                            typeof(int)});
            }
        }

        /// <summary>Gets or sets all instance methods available on this type.</summary>
        public static class AllInstances
        {

            /// <summary>Gets or sets all instance method shims for ZXing.OneD.RSS.DataCharacter.get_ChecksumPortion.</summary>
            public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.OneD.RSS.DataCharacter, int> ChecksumPortionGet
            {
                [ShimMethodAttribute("get_ChecksumPortion", 20)]
                set
                {
                    ShimRuntime.SetShimPublicInstance(value, typeof(global::ZXing.OneD.RSS.DataCharacter), null, "get_ChecksumPortion", typeof(int), new Type[0]);
                }
            }

            /// <summary>Gets or sets all instance method shims for ZXing.OneD.RSS.DataCharacter.set_ChecksumPortion.</summary>
            public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::ZXing.OneD.RSS.DataCharacter, int> ChecksumPortionSetInt32
            {
                [ShimMethodAttribute("set_ChecksumPortion", 36)]
                set
                {
                    // The delegate receives the DataCharacter whose setter was called, then the
                    // int being assigned.
                    ShimRuntime.SetShimNonPublicInstance(value, typeof(global::ZXing.OneD.RSS.DataCharacter), null, "set_ChecksumPortion", typeof(void), new Type[] {
                                typeof(int)});
                }
            }

            /// <summary>Gets or sets all instance method shims for ZXing.OneD.RSS.DataCharacter.Equals.</summary>
            public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.OneD.RSS.DataCharacter, object, bool> EqualsObject
            {
                [ShimMethodAttribute("Equals", 20)]
                set
                {
                    ShimRuntime.SetShimPublicInstance(value, typeof(global::ZXing.OneD.RSS.DataCharacter), null, "Equals", typeof(bool), new Type[] {
                                typeof(object)});
                }
            }

            /// <summary>Gets or sets all instance method shims for ZXing.OneD.RSS.DataCharacter.GetHashCode.</summary>
            public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.OneD.RSS.DataCharacter, int> GetHashCode01
            {
                [ShimMethodAttribute("GetHashCode", 20)]
                set
                {
                    // When EqualsObject is also shimmed for all instances, keep the two consistent
                    // so that equal characters return equal hash codes.
                    ShimRuntime.SetShimPublicInstance(value, typeof(global::ZXing.OneD.RSS.DataCharacter), null, "GetHashCode", typeof(int), new Type[0]);
                }
            }

            /// <summary>Gets or sets all instance method shims for ZXing.OneD.RSS.DataCharacter.ToString.</summary>
            public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.OneD.RSS.DataCharacter, string> ToString01
            {
                [ShimMethodAttribute("ToString", 20)]
                set
                {
                    ShimRuntime.SetShimPublicInstance(value, typeof(global::ZXing.OneD.RSS.DataCharacter), null, "ToString", typeof(string), new Type[0]);
                }
            }

            /// <summary>Gets or sets all instance method shims for ZXing.OneD.RSS.DataCharacter.get_Value.</summary>
            public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.OneD.RSS.DataCharacter, int> ValueGet
            {
                [ShimMethodAttribute("get_Value", 20)]
                set
                {
                    ShimRuntime.SetShimPublicInstance(value, typeof(global::ZXing.OneD.RSS.DataCharacter), null, "get_Value", typeof(int), new Type[0]);
                }
            }

            /// <summary>Gets or sets all instance method shims for ZXing.OneD.RSS.DataCharacter.set_Value.</summary>
            public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::ZXing.OneD.RSS.DataCharacter, int> ValueSetInt32
            {
                [ShimMethodAttribute("set_Value", 36)]
                set
                {
                    ShimRuntime.SetShimNonPublicInstance(value, typeof(global::ZXing.OneD.RSS.DataCharacter), null, "set_Value", typeof(void), new Type[] {
                                typeof(int)});
                }
            }
        }
    }
}
