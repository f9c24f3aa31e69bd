/*
 * Lets tests replace ByQuadrantReader's two decode overloads, its reset method and its
 * Reader-taking constructor, either on one wrapped object or on every instance of the type. Each
 * write-only property hands a delegate to ShimRuntime together with the member's name, its return
 * type and its exact parameter types, and those types are what tell the two decode overloads
 * apart. Instance properties pass base.Instance, so their detour applies only to the object this
 * shim wraps. The nested AllInstances class and the constructor shim pass null instead; their
 * delegates apply type-wide and receive the target object as their first argument. The static
 * behavior members decide what happens for members left without a delegate, and Bind sends the
 * wrapped object's Reader members to another implementation. As with all Fakes shims, none of this
 * takes effect unless a ShimsContext is active.
 */
using System;

namespace ZXing.Multi.Fakes
{
    /// <summary>Shim type for ZXing.Multi.ByQuadrantReader</summary>
    [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimClassAttribute(typeof (global::ZXing.Multi.ByQuadrantReader))]
    [global::System.Diagnostics.DebuggerDisplay("Shim de ByQuadrantReader")]
    [global::System.Diagnostics.DebuggerNonUserCode]
    public class ShimByQuadrantReader : global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimBase<global::ZXing.Multi.ByQuadrantReader>
    {
        /// <summary>Behaves as current implementation and sets shims to observe the instance</summary>
        /// <remarks>
        /// This allows observing the instance and delegating to the current implementation
        /// </remarks>
        public static void BehaveAsCurrent()
        {
            // Works on the type, not one instance, so every ByQuadrantReader member left without a
            // delegate falls through to its real implementation.
            global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimBehaviors.AttachToType(typeof (global::ZXing.Multi.ByQuadrantReader), global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimBehaviors.CurrentProxy);
        }

        /// <summary>Behaves as NotImplemented</summary>
        /// <remarks>
        /// If the shim invokes an unimplemented delegate, an exception will be thrown
        /// </remarks>
        public static void BehaveAsNotImplemented()
        {
            // Also type-wide: after this call, invoking any member that has no delegate throws
            // instead of running real code, so a test notices calls it did not plan for.
            global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimBehaviors.AttachToType(typeof (global::ZXing.Multi.ByQuadrantReader), global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimBehaviors.NotImplemented);
        }

        /// <summary>Sets the shim behavior</summary>
        public static global::Microsoft.QualityTools.Testing.Fakes.Shims.IShimBehavior Behavior
        {
            set
            {
                // Whatever IShimBehavior is assigned replaces the earlier one for all
                // ByQuadrantReader instances, not only the wrapped one.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimBehaviors.AttachToType(typeof (global::ZXing.Multi.ByQuadrantReader), value);
            }
        }

        /// <summary>Sets the shim of ByQuadrantReader.decode(BinaryBitmap image)</summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.BinaryBitmap, global::ZXing.Result> decodeBinaryBitmap
        {
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("decode", (global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimFlags)(20))]
            set
            {
                // Uncurrify adapts the instance-free delegate into one that takes the receiving
                // ByQuadrantReader first, and base.Instance limits the detour to that object. The
                // one-entry type array, holding only BinaryBitmap, selects the one-argument decode
                // overload.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(global::Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<global::ZXing.Multi.ByQuadrantReader, global::ZXing.BinaryBitmap, global::ZXing.Result>(value), typeof(global::ZXing.Multi.ByQuadrantReader), base.Instance, "decode", typeof(global::ZXing.Result), new global::System.Type[]{typeof(global::ZXing.BinaryBitmap)});
            }
        }

        /// <summary>Sets the shim of ByQuadrantReader.ByQuadrantReader(Reader delegate)</summary>
        public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::ZXing.Multi.ByQuadrantReader, global::ZXing.Reader> ConstructorReader
        {
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute(".ctor", (global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimFlags)(20))]
            set
            {
                // Constructor detours are static and registered with a null instance, so every
                // construction with a Reader argument runs this delegate in place of the real
                // constructor body. The delegate receives the object under construction followed
                // by the Reader.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::ZXing.Multi.ByQuadrantReader), null, ".ctor", typeof(void), new global::System.Type[]{typeof(global::ZXing.Reader)});
            }
        }

        /// <summary>Sets the shim of ByQuadrantReader.decode(BinaryBitmap image, IDictionary`2 hints)</summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.BinaryBitmap, global::System.Collections.Generic.IDictionary<global::ZXing.DecodeHintType, object>, global::ZXing.Result> decodeBinaryBitmapIDictionaryOfDecodeHintTypeObject
        {
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("decode", (global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimFlags)(20))]
            set
            {
                // Follows the same pattern as the one-argument decode, but the two-entry type
                // array picks the overload that also takes the hints dictionary. If these types
                // stopped matching the real signature, the detour would not attach to this
                // overload.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(global::Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<global::ZXing.Multi.ByQuadrantReader, global::ZXing.BinaryBitmap, global::System.Collections.Generic.IDictionary<global::ZXing.DecodeHintType, object>, global::ZXing.Result>(value), typeof(global::ZXing.Multi.ByQuadrantReader), base.Instance, "decode", typeof(global::ZXing.Result), new global::System.Type[]{typeof(global::ZXing.BinaryBitmap), typeof(global::System.Collections.Generic.IDictionary<global::ZXing.DecodeHintType, object>)});
            }
        }

        /// <summary>Sets the shim of ByQuadrantReader.reset()</summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action reset
        {
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("reset", (global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimFlags)(20))]
            set
            {
                // The empty type array and the void return select the parameterless reset. The
                // plain Action is adapted to take the instance before it is registered.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(global::Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<global::ZXing.Multi.ByQuadrantReader>(value), typeof(global::ZXing.Multi.ByQuadrantReader), base.Instance, "reset", typeof(void), new global::System.Type[]{});
            }
        }

        /// <summary>Initializes a new instance</summary>
        public ShimByQuadrantReader()
            : base()
        {
        }

        /// <summary>Initializes a new instance</summary>
        public ShimByQuadrantReader(global::ZXing.Multi.ByQuadrantReader instance)
            : base(instance)
        {
        }

        /// <summary>Binds the <see cref="ZXing.Multi.Fakes.ShimByQuadrantReader" /> instance with its base type instance</summary>
        /// <param name="target">The base type instance</param>
        public ShimByQuadrantReader Bind(global::ZXing.Reader target)
        {
            if (((object)target == null))
            {
                // A null target is rejected before anything is registered, so a failed Bind leaves
                // no partial binding behind.
                throw new global::System.ArgumentNullException("target");
            }
            // Routes each Reader interface member of the shimmed object to the matching member of
            // target, so any Reader implementation can serve as the behavior.
            global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.Bind<global::ZXing.Multi.ByQuadrantReader, global::ZXing.Multi.Fakes.ShimByQuadrantReader, global::ZXing.Reader>(this, target);
            return this;
        }

        /// <summary>Provides access to static methods</summary>
        public static class AllInstances
        {
            /// <summary>Sets the shim of ByQuadrantReader.decode(BinaryBitmap image)</summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.Multi.ByQuadrantReader, global::ZXing.BinaryBitmap, global::ZXing.Result> decodeBinaryBitmap
            {
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("decode", (global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimFlags)(20))]
                set
                {
                    // The delegate here already takes the ByQuadrantReader as its first parameter,
                    // so it is registered unchanged with a null instance. It then covers every
                    // object of the type, including ones created after this point.
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::ZXing.Multi.ByQuadrantReader), null, "decode", typeof(global::ZXing.Result), new global::System.Type[]{typeof(global::ZXing.BinaryBitmap)});
                }
            }

            /// <summary>Sets the shim of ByQuadrantReader.reset()</summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::ZXing.Multi.ByQuadrantReader> reset
            {
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("reset", (global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimFlags)(20))]
                set
                {
                    // The delegate's only argument is the object whose reset was called.
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::ZXing.Multi.ByQuadrantReader), null, "reset", typeof(void), new global::System.Type[]{});
                }
            }

            /// <summary>Sets the shim of ByQuadrantReader.decode(BinaryBitmap image, IDictionary`2 hints)</summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.Multi.ByQuadrantReader, global::ZXing.BinaryBitmap, global::System.Collections.Generic.IDictionary<global::ZXing.DecodeHintType, object>, global::ZXing.Result> decodeBinaryBitmapIDictionaryOfDecodeHintTypeObject
            {
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("decode", (global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimFlags)(20))]
                set
                {
                    // The hints overload has its own registration, separate from the one-argument
                    // decode, and its parameter types must match that signature exactly.
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::ZXing.Multi.ByQuadrantReader), null, "decode", typeof(global::ZXing.Result), new global::System.Type[]{typeof(global::ZXing.BinaryBitmap), typeof(global::System.Collections.Generic.IDictionary<global::ZXing.DecodeHintType, object>)});
                }
            }
        }
    }
}
