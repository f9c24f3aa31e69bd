/*
 * Lets tests replace members of ZXing.MultiFormatWriter with delegates: its constructor, its
 * static constructor, the static SupportedWriters getter, a series of non-public static methods
 * that each return a Writer, and the two encode overloads. Each set-only property forwards its
 * delegate to ShimRuntime with the member name, return type and parameter types, so the detour
 * hits exactly one member. Static members and the AllInstances properties affect the whole type,
 * while the encode properties on a ShimMultiFormatWriter object affect only its Instance. Behavior
 * and its two helpers cover members that were given no delegate, and Bind sends the Writer
 * interface of the shimmed instance to another object.
 */
namespace ZXing.Fakes
{
    using global::System;
    using global::System.Collections.Generic;
    using global::System.Diagnostics;
    using global::System.Diagnostics.CodeAnalysis;
    using global::Microsoft.QualityTools.Testing.Fakes;
    using global::Microsoft.QualityTools.Testing.Fakes.Shims;
    using global::Microsoft.QualityTools.Testing.Fakes.Stubs;

    /// <summary>Shim type for <see cref="global::ZXing.MultiFormatWriter" />.</summary>
    [DebuggerDisplay("Shim de MultiFormatWriter")]
    [DebuggerNonUserCode]
    [SuppressMessage("Microsoft.Maintainability", "CA1506:AvoidExcessiveClassCoupling")]
    [ShimClass(typeof(global::ZXing.MultiFormatWriter))]
    public partial class ShimMultiFormatWriter : ShimBase<global::ZXing.MultiFormatWriter>
    {
        /// <summary>Initializes a new instance of the <see cref="ShimMultiFormatWriter" /> class.</summary>
        public ShimMultiFormatWriter()
        {
        }

        /// <summary>Initializes a new instance of the <see cref="ShimMultiFormatWriter" /> class.</summary>
        /// <param name="instance">Instance to shim.</param>
        public ShimMultiFormatWriter(global::ZXing.MultiFormatWriter instance) : base(instance)
        {
        }

        /// <summary>Allows to run all shims in the type as their current implementation.</summary>
        public static void BehaveAsCurrent()
        {
            // With CurrentProxy, members that were given no delegate keep their real behavior, so
            // detouring one encode overload leaves the other one and SupportedWriters working.
            Behavior = global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimBehaviors.CurrentProxy;
        }

        /// <summary>Allows to run all shims in the type without current implementation.</summary>
        public static void BehaveAsNotImplemented()
        {
            // Members without a delegate then fail when called, instead of running the real
            // MultiFormatWriter code.
            Behavior = global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimBehaviors.NotImplemented;
        }

        /// <summary>Sets the behavior of the shims in the type.</summary>
        public static global::Microsoft.QualityTools.Testing.Fakes.Shims.IShimBehavior Behavior
        {
            // There is no getter, so the attached behavior can be replaced but not inspected.
            set
            {
                // The behavior is attached to typeof(MultiFormatWriter), so it covers the static
                // members and every instance, not just the one this shim wraps.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimBehaviors.AttachToType(typeof(global::ZXing.MultiFormatWriter), value);
            }
        }

        /// <summary>Binds the shim to a specific other instance.</summary>
        /// <param name="target">The target object.</param>
        /// <returns>The same <see cref="ShimMultiFormatWriter"/> object.</returns>
        public ShimMultiFormatWriter Bind(global::ZXing.Writer target)
        {
            // A null target is rejected before anything is bound, with "target" as the parameter
            // name.
            if (target == null)
            {
                throw new global::System.ArgumentNullException("target");
            }

            // After this, calls through the Writer interface on Instance go to target. The three
            // type arguments name the shimmed type, this shim type and the interface being bound.
            global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.Bind<global::ZXing.MultiFormatWriter, ShimMultiFormatWriter, global::ZXing.Writer>(this, target);
            // Returns this, so a Bind can be followed by further setup in the same expression.
            return this;
        }
    }

    public partial class ShimMultiFormatWriter
    {
        /// <summary>Sets the fake behavior of <c>new MultiFormatWriter()</c> constructor.</summary>
        public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::ZXing.MultiFormatWriter> Constructor
        {
            // The recorded flags are Instance | Public = 4 | 16 = 20, which identify the public
            // parameterless constructor.
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod(".ctor", (int)(global::System.Reflection.BindingFlags.Instance | global::System.Reflection.BindingFlags.Public))]
            set
            {
                // The instance is null, so the delegate runs for every new MultiFormatWriter() and
                // receives the object under construction.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::ZXing.MultiFormatWriter), null, ".ctor", typeof(void), global::System.Type.EmptyTypes);
            }
        }

        /// <summary>Sets the fake behavior of the static constructor of <c>MultiFormatWriter</c>.</summary>
        public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action StaticConstructor
        {
            // The static constructor is static and non-public, so the flags are Static | NonPublic
            // = 8 | 32 = 40.
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod(".cctor", (int)(global::System.Reflection.BindingFlags.Static | global::System.Reflection.BindingFlags.NonPublic))]
            set
            {
                // SetShimNonPublicStatic takes no instance argument. The delegate runs in place of
                // the type's static initialization, with no arguments and no return value.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicStatic(value, typeof(global::ZXing.MultiFormatWriter), ".cctor", typeof(void), global::System.Type.EmptyTypes);
            }
        }

        /// <summary>Sets the fake behavior of <c>MultiFormatWriter.SupportedWriters.get()</c> method.</summary>
        public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::System.Collections.Generic.ICollection<global::ZXing.BarcodeFormat>> SupportedWritersGet
        {
            // get_SupportedWriters is the getter of the static SupportedWriters property, so the
            // flags are Static | Public = 8 | 16 = 24.
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("get_SupportedWriters", (int)(global::System.Reflection.BindingFlags.Static | global::System.Reflection.BindingFlags.Public))]
            set
            {
                // The delegate takes no arguments, and the ICollection<BarcodeFormat> it returns
                // becomes the value of MultiFormatWriter.SupportedWriters for all callers; for
                // example () => new List<BarcodeFormat>() makes it report an empty collection.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicStatic(value, typeof(global::ZXing.MultiFormatWriter), "get_SupportedWriters", typeof(global::System.Collections.Generic.ICollection<global::ZXing.BarcodeFormat>), global::System.Type.EmptyTypes);
            }
        }

        /// <summary>Sets the fake behavior of <c>MultiFormatWriter.&lt;.cctor&gt;b__1()</c> method.</summary>
        public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.Writer> _cctorb__1
        {
            // The flags are Static | NonPublic (40), and the member name is matched exactly as
            // written, angle brackets included.
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("<.cctor>b__1", (int)(global::System.Reflection.BindingFlags.Static | global::System.Reflection.BindingFlags.NonPublic))]
            set
            {
                // The delegate takes no arguments and returns a ZXing.Writer, which the runtime
                // hands back in place of the method's own result.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicStatic(value, typeof(global::ZXing.MultiFormatWriter), "<.cctor>b__1", typeof(global::ZXing.Writer), global::System.Type.EmptyTypes);
            }
        }

        /// <summary>Sets the fake behavior of <c>MultiFormatWriter.&lt;.cctor&gt;b__2()</c> method.</summary>
        public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.Writer> _cctorb__2
        {
            // This setter has the same shape as its neighbours; the member name string is the only
            // thing that tells it apart from them.
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("<.cctor>b__2", (int)(global::System.Reflection.BindingFlags.Static | global::System.Reflection.BindingFlags.NonPublic))]
            set
            {
                // Like the others, it is registered through SetShimNonPublicStatic with
                // EmptyTypes, because the method is static, non-public and parameterless.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicStatic(value, typeof(global::ZXing.MultiFormatWriter), "<.cctor>b__2", typeof(global::ZXing.Writer), global::System.Type.EmptyTypes);
            }
        }

        /// <summary>Sets the fake behavior of <c>MultiFormatWriter.&lt;.cctor&gt;b__3()</c> method.</summary>
        public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.Writer> _cctorb__3
        {
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("<.cctor>b__3", (int)(global::System.Reflection.BindingFlags.Static | global::System.Reflection.BindingFlags.NonPublic))]
            set
            {
                // Each of these detours stands alone: setting this one leaves the neighbouring
                // methods running their real code under CurrentProxy.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicStatic(value, typeof(global::ZXing.MultiFormatWriter), "<.cctor>b__3", typeof(global::ZXing.Writer), global::System.Type.EmptyTypes);
            }
        }

        /// <summary>Sets the fake behavior of <c>MultiFormatWriter.&lt;.cctor&gt;b__4()</c> method.</summary>
        public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.Writer> _cctorb__4
        {
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("<.cctor>b__4", (int)(global::System.Reflection.BindingFlags.Static | global::System.Reflection.BindingFlags.NonPublic))]
            set
            {
                // The return type passed here is typeof(ZXing.Writer), which must match the
                // method's declared return type for the detour to apply.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicStatic(value, typeof(global::ZXing.MultiFormatWriter), "<.cctor>b__4", typeof(global::ZXing.Writer), global::System.Type.EmptyTypes);
            }
        }

        /// <summary>Sets the fake behavior of <c>MultiFormatWriter.&lt;.cctor&gt;b__5()</c> method.</summary>
        public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.Writer> _cctorb__5
        {
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("<.cctor>b__5", (int)(global::System.Reflection.BindingFlags.Static | global::System.Reflection.BindingFlags.NonPublic))]
            set
            {
                // Because the target is static, no instance and no Uncurrify are involved, and the
                // delegate affects every caller of the method.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicStatic(value, typeof(global::ZXing.MultiFormatWriter), "<.cctor>b__5", typeof(global::ZXing.Writer), global::System.Type.EmptyTypes);
            }
        }

        /// <summary>Sets the fake behavior of <c>MultiFormatWriter.&lt;.cctor&gt;b__6()</c> method.</summary>
        public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.Writer> _cctorb__6
        {
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("<.cctor>b__6", (int)(global::System.Reflection.BindingFlags.Static | global::System.Reflection.BindingFlags.NonPublic))]
            set
            {
                // The same pattern as the setters above, aimed at the member named "<.cctor>b__6".
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicStatic(value, typeof(global::ZXing.MultiFormatWriter), "<.cctor>b__6", typeof(global::ZXing.Writer), global::System.Type.EmptyTypes);
            }
        }

        /// <summary>Sets the fake behavior of <c>MultiFormatWriter.&lt;.cctor&gt;b__7()</c> method.</summary>
        public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.Writer> _cctorb__7
        {
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("<.cctor>b__7", (int)(global::System.Reflection.BindingFlags.Static | global::System.Reflection.BindingFlags.NonPublic))]
            set
            {
                // The delegate's Writer result replaces what "<.cctor>b__7" would have produced.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicStatic(value, typeof(global::ZXing.MultiFormatWriter), "<.cctor>b__7", typeof(global::ZXing.Writer), global::System.Type.EmptyTypes);
            }
        }

        /// <summary>Sets the fake behavior of <c>MultiFormatWriter.&lt;.cctor&gt;b__8()</c> method.</summary>
        public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.Writer> _cctorb__8
        {
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("<.cctor>b__8", (int)(global::System.Reflection.BindingFlags.Static | global::System.Reflection.BindingFlags.NonPublic))]
            set
            {
                // Again static and non-public with an empty parameter list, for "<.cctor>b__8".
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicStatic(value, typeof(global::ZXing.MultiFormatWriter), "<.cctor>b__8", typeof(global::ZXing.Writer), global::System.Type.EmptyTypes);
            }
        }

        /// <summary>Sets the fake behavior of <c>MultiFormatWriter.&lt;.cctor&gt;b__9()</c> method.</summary>
        public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.Writer> _cctorb__9
        {
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("<.cctor>b__9", (int)(global::System.Reflection.BindingFlags.Static | global::System.Reflection.BindingFlags.NonPublic))]
            set
            {
                // The name suffixes run from b__1 to b__9 and then go on with b__a to b__d; each
                // setter targets exactly one of them.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicStatic(value, typeof(global::ZXing.MultiFormatWriter), "<.cctor>b__9", typeof(global::ZXing.Writer), global::System.Type.EmptyTypes);
            }
        }

        /// <summary>Sets the fake behavior of <c>MultiFormatWriter.&lt;.cctor&gt;b__a()</c> method.</summary>
        public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.Writer> _cctorb__a
        {
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("<.cctor>b__a", (int)(global::System.Reflection.BindingFlags.Static | global::System.Reflection.BindingFlags.NonPublic))]
            set
            {
                // Registered for "<.cctor>b__a", the first of the letter-suffixed names.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicStatic(value, typeof(global::ZXing.MultiFormatWriter), "<.cctor>b__a", typeof(global::ZXing.Writer), global::System.Type.EmptyTypes);
            }
        }

        /// <summary>Sets the fake behavior of <c>MultiFormatWriter.&lt;.cctor&gt;b__b()</c> method.</summary>
        public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.Writer> _cctorb__b
        {
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("<.cctor>b__b", (int)(global::System.Reflection.BindingFlags.Static | global::System.Reflection.BindingFlags.NonPublic))]
            set
            {
                // The delegate takes no arguments and returns a Writer, just like the others in
                // the series.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicStatic(value, typeof(global::ZXing.MultiFormatWriter), "<.cctor>b__b", typeof(global::ZXing.Writer), global::System.Type.EmptyTypes);
            }
        }

        /// <summary>Sets the fake behavior of <c>MultiFormatWriter.&lt;.cctor&gt;b__c()</c> method.</summary>
        public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.Writer> _cctorb__c
        {
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("<.cctor>b__c", (int)(global::System.Reflection.BindingFlags.Static | global::System.Reflection.BindingFlags.NonPublic))]
            set
            {
                // Setting this detour leaves b__b and b__d untouched.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicStatic(value, typeof(global::ZXing.MultiFormatWriter), "<.cctor>b__c", typeof(global::ZXing.Writer), global::System.Type.EmptyTypes);
            }
        }

        /// <summary>Sets the fake behavior of <c>MultiFormatWriter.&lt;.cctor&gt;b__d()</c> method.</summary>
        public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.Writer> _cctorb__d
        {
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("<.cctor>b__d", (int)(global::System.Reflection.BindingFlags.Static | global::System.Reflection.BindingFlags.NonPublic))]
            set
            {
                // This is the last setter in the series, for "<.cctor>b__d".
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicStatic(value, typeof(global::ZXing.MultiFormatWriter), "<.cctor>b__d", typeof(global::ZXing.Writer), global::System.Type.EmptyTypes);
            }
        }

        /// <summary>Sets the fake behavior of <c>MultiFormatWriter.encode()</c> method.</summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<string, global::ZXing.BarcodeFormat, int, int, global::ZXing.Common.BitMatrix> encodeStringBarcodeFormatInt32Int32
        {
            // encode is overloaded; the four-element parameter type array below selects
            // encode(string, BarcodeFormat, int, int).
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("encode", (int)(global::System.Reflection.BindingFlags.Instance | global::System.Reflection.BindingFlags.Public))]
            set
            {
                // Uncurrify adds the writer as the first argument to a delegate that takes the
                // string, the format and two ints, and this.Instance limits the detour to this
                // writer; for example (text, format, a, b) => matrix makes this writer's
                // four-argument encode return matrix.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value.Uncurrify<global::ZXing.MultiFormatWriter, string, global::ZXing.BarcodeFormat, int, int, global::ZXing.Common.BitMatrix>(), typeof(global::ZXing.MultiFormatWriter), this.Instance, "encode", typeof(global::ZXing.Common.BitMatrix), new global::System.Type[] { typeof(global::System.String), typeof(global::ZXing.BarcodeFormat), typeof(global::System.Int32), typeof(global::System.Int32) });
            }
        }

        /// <summary>Sets the fake behavior of <c>MultiFormatWriter.encode()</c> method.</summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<string, global::ZXing.BarcodeFormat, int, int, global::System.Collections.Generic.IDictionary<EncodeHintType, object>, global::ZXing.Common.BitMatrix> encodeStringBarcodeFormatInt32Int32IDictionaryOfEncodeHintTypeObject
        {
            // The member name and flags are the same as above; the extra
            // IDictionary<EncodeHintType, object> entry below is what selects the overload that
            // takes hints.
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("encode", (int)(global::System.Reflection.BindingFlags.Instance | global::System.Reflection.BindingFlags.Public))]
            set
            {
                // Detours the five-argument encode on this writer only. The four-argument overload
                // is untouched, so a test that needs both detoured must set both properties.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value.Uncurrify<global::ZXing.MultiFormatWriter, string, global::ZXing.BarcodeFormat, int, int, global::System.Collections.Generic.IDictionary<EncodeHintType, object>, global::ZXing.Common.BitMatrix>(), typeof(global::ZXing.MultiFormatWriter), this.Instance, "encode", typeof(global::ZXing.Common.BitMatrix), new global::System.Type[] { typeof(global::System.String), typeof(global::ZXing.BarcodeFormat), typeof(global::System.Int32), typeof(global::System.Int32), typeof(global::System.Collections.Generic.IDictionary<EncodeHintType, object>) });
            }
        }
    }

    public partial class ShimMultiFormatWriter
    {
        /// <summary>
        /// Provides static methods that allow fake behavior to be set for all instances of the type.
        /// </summary>
        public static class AllInstances
        {
            /// <summary>Sets the fake behavior of <c>MultiFormatWriter.encode()</c> method.</summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.MultiFormatWriter, string, global::ZXing.BarcodeFormat, int, int, global::ZXing.Common.BitMatrix> encodeStringBarcodeFormatInt32Int32
            {
                // Only encode has an every-instance form here. The delegate's first parameter is
                // the MultiFormatWriter the call was made on, so it can tell writers apart.
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("encode", (int)(global::System.Reflection.BindingFlags.Instance | global::System.Reflection.BindingFlags.Public))]
                set
                {
                    // With a null instance and the four-element type array, every writer's
                    // encode(string, BarcodeFormat, int, int) runs the delegate, and the BitMatrix
                    // it returns becomes the call's result.
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::ZXing.MultiFormatWriter), null, "encode", typeof(global::ZXing.Common.BitMatrix), new global::System.Type[] { typeof(global::System.String), typeof(global::ZXing.BarcodeFormat), typeof(global::System.Int32), typeof(global::System.Int32) });
                }
            }

            /// <summary>Sets the fake behavior of <c>MultiFormatWriter.encode()</c> method.</summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.MultiFormatWriter, string, global::ZXing.BarcodeFormat, int, int, global::System.Collections.Generic.IDictionary<EncodeHintType, object>, global::ZXing.Common.BitMatrix> encodeStringBarcodeFormatInt32Int32IDictionaryOfEncodeHintTypeObject
            {
                // This is the every-instance counterpart of the overload that takes hints, matched
                // by its five-element parameter type array.
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("encode", (int)(global::System.Reflection.BindingFlags.Instance | global::System.Reflection.BindingFlags.Public))]
                set
                {
                    // Applies to encode with hints on every writer. The delegate receives the
                    // writer, the string, the format, both ints and the hints dictionary, in that
                    // order.
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::ZXing.MultiFormatWriter), null, "encode", typeof(global::ZXing.Common.BitMatrix), new global::System.Type[] { typeof(global::System.String), typeof(global::ZXing.BarcodeFormat), typeof(global::System.Int32), typeof(global::System.Int32), typeof(global::System.Collections.Generic.IDictionary<EncodeHintType, object>) });
                }
            }
        }
    }
}
