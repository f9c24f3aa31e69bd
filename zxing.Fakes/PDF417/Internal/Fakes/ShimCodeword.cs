namespace ZXing.PDF417.Internal.Fakes
{
    /// <summary>Fake for ZXing.PDF417.Internal.Codeword</summary>
    [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimClass(typeof(global::ZXing.PDF417.Internal.Codeword))]
    [global::System.Diagnostics.DebuggerDisplay("Shim de Codeword")]
    [global::System.Diagnostics.DebuggerNonUserCode]
    public class ShimCodeword : global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimBase<global::ZXing.PDF417.Internal.Codeword>
    {
        /// <summary>Initializes a runtime shim for ZXing.PDF417.Internal.Codeword</summary>
        public ShimCodeword()
        {
        }
        /// <summary>Initializes a runtime shim for the specific instance of the type 'ZXing.PDF417.Internal.Codeword'.</summary>
        public ShimCodeword( global::ZXing.PDF417.Internal.Codeword instance)
            : base(instance)
        {
        }
        /// <summary>Provides access to the default implementation of members of ZXing.PDF417.Internal.Codeword</summary>
        public static void BehaveAsCurrent()
        {
            // CurrentProxy lets members without a shim run Codeword's own code. A test can then
            // detour a few members and leave the rest working as usual.
            Behavior = global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimBehaviors.CurrentProxy;
        }
        /// <summary>All members throw System.NotImplementedException</summary>
        public static void BehaveAsNotImplemented()
        {
            // NotImplemented makes every member without a shim throw NotImplementedException. Any
            // call the test did not plan for then fails at once instead of passing through.
            Behavior = global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimBehaviors.NotImplemented;
        }
        /// <summary>Attaches a fallback to all shims in the type.</summary>
        public static global::Microsoft.QualityTools.Testing.Fakes.Shims.IShimBehavior Behavior
        {
            set
            {
                // AttachToType installs the fallback used by every Codeword member that has no
                // shim of its own. The property is write-only, so the current behavior cannot be
                // read back through it. Like every shim here, it takes effect only while a
                // ShimsContext is open.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimBehaviors.AttachToType(typeof(global::ZXing.PDF417.Internal.Codeword), value);
            }
        }

        /// <summary>Sets the shim for <see cref="global::ZXing.PDF417.Internal.Codeword.Bucket" />. The default implementation invokes the original method.
        /// <para>Takes: </para>
        /// <para>Returns: <see cref="int" /></para>
        /// </summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<int> BucketGet
        {
            // The name string must be the exact accessor name the runtime sees, "get_" plus the
            // property name. Renaming Bucket in ZXing breaks the match at this string rather than
            // at compile time.
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("get_Bucket", 20)]
            set
            {
                // Uncurrify turns the parameterless Func<int> the test supplies into a
                // Func<Codeword, int> whose first argument is the receiver. Passing this.Instance
                // limits the detour to that one object. For example, shim.BucketGet = () => 7
                // makes Bucket read 7 on the bound object only, while every other Codeword keeps
                // the type's fallback behavior.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(global::Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<global::ZXing.PDF417.Internal.Codeword, int>(value), typeof(global::ZXing.PDF417.Internal.Codeword), this.Instance, "get_Bucket", typeof(int), new global::System.Type[] {});
            }
        }

        /// <summary>Sets the shim for <see cref="global::ZXing.PDF417.Internal.Codeword.Bucket" />. The default implementation invokes the original method.
        /// <para>Takes: <see cref="int" /></para>
        /// <para>Returns: </para>
        /// </summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<int> BucketSetInt32
        {
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("set_Bucket", 36)]
            set
            {
                // Bucket's setter goes through the non-public instance path, unlike its getter.
                // The ShimMethod number above stays 36 to match SetShimNonPublicInstance, just as
                // 20 goes with every SetShimPublicInstance call in this file. The number and the
                // call must change together.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(global::Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<global::ZXing.PDF417.Internal.Codeword, int>(value), typeof(global::ZXing.PDF417.Internal.Codeword), this.Instance, "set_Bucket", typeof(void), new global::System.Type[] { typeof(int) });
            }
        }

        /// <summary>Sets the shim for <see cref="global::ZXing.PDF417.Internal.Codeword.Codeword(int, int, int, int)" />. The default implementation invokes the original method.
        /// <para>Takes: <see cref="int" />, <see cref="int" />, <see cref="int" />, <see cref="int" /></para>
        /// <para>Returns: </para>
        /// </summary>
        public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::ZXing.PDF417.Internal.Codeword, int, int, int, int> ConstructorInt32Int32Int32Int32
        {
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod(".ctor", 20)]
            set
            {
                // No Codeword exists before its constructor runs, so this shim is static and the
                // target is null. The delegate receives the object under construction first, then
                // the four int arguments in declaration order. The Type array must list exactly
                // four ints, or the constructor with that signature is not the one matched.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::ZXing.PDF417.Internal.Codeword), null, ".ctor", typeof(void), new global::System.Type[] { typeof(int), typeof(int), typeof(int), typeof(int) });
            }
        }

        /// <summary>Sets the shim for <see cref="global::ZXing.PDF417.Internal.Codeword.EndX" />. The default implementation invokes the original method.
        /// <para>Takes: </para>
        /// <para>Returns: <see cref="int" /></para>
        /// </summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<int> EndXGet
        {
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("get_EndX", 20)]
            set
            {
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(global::Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<global::ZXing.PDF417.Internal.Codeword, int>(value), typeof(global::ZXing.PDF417.Internal.Codeword), this.Instance, "get_EndX", typeof(int), new global::System.Type[] {});
            }
        }

        /// <summary>Sets the shim for <see cref="global::ZXing.PDF417.Internal.Codeword.EndX" />. The default implementation invokes the original method.
        /// <para>Takes: <see cref="int" /></para>
        /// <para>Returns: </para>
        /// </summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<int> EndXSetInt32
        {
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("set_EndX", 36)]
            set
            {
                // EndX's setter uses the non-public path, like Bucket's. The Type array holds one
                // int, the value being assigned, and the return type is void.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(global::Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<global::ZXing.PDF417.Internal.Codeword, int>(value), typeof(global::ZXing.PDF417.Internal.Codeword), this.Instance, "set_EndX", typeof(void), new global::System.Type[] { typeof(int) });
            }
        }

        /// <summary>Sets the shim for <see cref="global::ZXing.PDF417.Internal.Codeword.HasValidRowNumber" />. The default implementation invokes the original method.
        /// <para>Takes: </para>
        /// <para>Returns: <see cref="bool" /></para>
        /// </summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<bool> HasValidRowNumberGet
        {
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("get_HasValidRowNumber", 20)]
            set
            {
                // The Type array is empty because the getter takes no arguments. The return type
                // passed is bool, which must match the getter's return type for the accessor to be
                // found.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(global::Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<global::ZXing.PDF417.Internal.Codeword, bool>(value), typeof(global::ZXing.PDF417.Internal.Codeword), this.Instance, "get_HasValidRowNumber", typeof(bool), new global::System.Type[] {});
            }
        }

        /// <summary>Sets the shim for <see cref="global::ZXing.PDF417.Internal.Codeword.IsValidRowNumber" />. The default implementation invokes the original method.
        /// <para>Takes: <see cref="int" /></para>
        /// <para>Returns: <see cref="bool" /></para>
        /// </summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<int, bool> IsValidRowNumberInt32
        {
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("IsValidRowNumber", 20)]
            set
            {
                // IsValidRowNumber is a method, so its name has no get_ prefix. Its single int
                // parameter appears both in Func<int, bool> and in the Type array, and the two
                // must stay in agreement.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(global::Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<global::ZXing.PDF417.Internal.Codeword, int, bool>(value), typeof(global::ZXing.PDF417.Internal.Codeword), this.Instance, "IsValidRowNumber", typeof(bool), new global::System.Type[] { typeof(int) });
            }
        }

        /// <summary>Sets the shim for <see cref="global::ZXing.PDF417.Internal.Codeword.RowNumber" />. The default implementation invokes the original method.
        /// <para>Takes: </para>
        /// <para>Returns: <see cref="int" /></para>
        /// </summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<int> RowNumberGet
        {
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("get_RowNumber", 20)]
            set
            {
                // shim.RowNumberGet = () => 3 makes only the bound object report row 3.
                // AllInstances.RowNumberGet = c => 3 makes every Codeword report row 3. Use the
                // per-instance form when other codewords must keep their real rows.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(global::Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<global::ZXing.PDF417.Internal.Codeword, int>(value), typeof(global::ZXing.PDF417.Internal.Codeword), this.Instance, "get_RowNumber", typeof(int), new global::System.Type[] {});
            }
        }

        /// <summary>Sets the shim for <see cref="global::ZXing.PDF417.Internal.Codeword.RowNumber" />. The default implementation invokes the original method.
        /// <para>Takes: <see cref="int" /></para>
        /// <para>Returns: </para>
        /// </summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<int> RowNumberSetInt32
        {
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("set_RowNumber", 20)]
            set
            {
                // RowNumber's setter, unlike the setters of Bucket, EndX, StartX and Value, is
                // registered through the public instance path with 20. Keep the call and the
                // number in step with the accessibility of set_RowNumber in ZXing.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(global::Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<global::ZXing.PDF417.Internal.Codeword, int>(value), typeof(global::ZXing.PDF417.Internal.Codeword), this.Instance, "set_RowNumber", typeof(void), new global::System.Type[] { typeof(int) });
            }
        }

        /// <summary>Sets the shim for <see cref="global::ZXing.PDF417.Internal.Codeword.StartX" />. The default implementation invokes the original method.
        /// <para>Takes: </para>
        /// <para>Returns: <see cref="int" /></para>
        /// </summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<int> StartXGet
        {
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("get_StartX", 20)]
            set
            {
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(global::Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<global::ZXing.PDF417.Internal.Codeword, int>(value), typeof(global::ZXing.PDF417.Internal.Codeword), this.Instance, "get_StartX", typeof(int), new global::System.Type[] {});
            }
        }

        /// <summary>Sets the shim for <see cref="global::ZXing.PDF417.Internal.Codeword.StartX" />. The default implementation invokes the original method.
        /// <para>Takes: <see cref="int" /></para>
        /// <para>Returns: </para>
        /// </summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<int> StartXSetInt32
        {
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("set_StartX", 36)]
            set
            {
                // StartX's setter is registered the same way as EndX's, through the non-public
                // instance path with 36.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(global::Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<global::ZXing.PDF417.Internal.Codeword, int>(value), typeof(global::ZXing.PDF417.Internal.Codeword), this.Instance, "set_StartX", typeof(void), new global::System.Type[] { typeof(int) });
            }
        }

        /// <summary>Sets the shim for <see cref="global::ZXing.PDF417.Internal.Codeword.Codeword()" />. The default implementation invokes the original method.
        /// <para>Takes: </para>
        /// <para>Returns: </para>
        /// </summary>
        public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action StaticConstructor
        {
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod(".cctor", 40)]
            set
            {
                // The target is the type initializer ".cctor". It is static and non-public, so it
                // is registered with SetShimNonPublicStatic, there is no instance, and the
                // delegate takes no arguments. The ShimMethod number 40 belongs with this
                // non-public static call.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicStatic(value, typeof(global::ZXing.PDF417.Internal.Codeword), ".cctor", typeof(void), new global::System.Type[] { });
            }
        }

        /// <summary>Sets the shim for <see cref="global::ZXing.PDF417.Internal.Codeword.ToString()" />. The default implementation invokes the original method.
        /// <para>Takes: </para>
        /// <para>Returns: <see cref="string" /></para>
        /// </summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<string> ToString
        {
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("ToString", 20)]
            set
            {
                // The detour is found by the string "ToString" together with the empty Type array,
                // so it replaces only the parameterless ToString, and only on this.Instance.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(global::Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<global::ZXing.PDF417.Internal.Codeword, string>(value), typeof(global::ZXing.PDF417.Internal.Codeword), this.Instance, "ToString", typeof(string), new global::System.Type[] {});
            }
        }

        /// <summary>Sets the shim for <see cref="global::ZXing.PDF417.Internal.Codeword.Value" />. The default implementation invokes the original method.
        /// <para>Takes: </para>
        /// <para>Returns: <see cref="int" /></para>
        /// </summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<int> ValueGet
        {
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("get_Value", 20)]
            set
            {
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(global::Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<global::ZXing.PDF417.Internal.Codeword, int>(value), typeof(global::ZXing.PDF417.Internal.Codeword), this.Instance, "get_Value", typeof(int), new global::System.Type[] {});
            }
        }

        /// <summary>Sets the shim for <see cref="global::ZXing.PDF417.Internal.Codeword.Value" />. The default implementation invokes the original method.
        /// <para>Takes: <see cref="int" /></para>
        /// <para>Returns: </para>
        /// </summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<int> ValueSetInt32
        {
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("set_Value", 36)]
            set
            {
                // Value's setter also goes through the non-public instance path. The test's
                // Action<int> receives the assigned value after Uncurrify binds it to
                // this.Instance.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(global::Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<global::ZXing.PDF417.Internal.Codeword, int>(value), typeof(global::ZXing.PDF417.Internal.Codeword), this.Instance, "set_Value", typeof(void), new global::System.Type[] { typeof(int) });
            }
        }

        /// <summary>Sets the shim for <see cref="global::ZXing.PDF417.Internal.Codeword.Width" />. The default implementation invokes the original method.
        /// <para>Takes: </para>
        /// <para>Returns: <see cref="int" /></para>
        /// </summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<int> WidthGet
        {
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("get_Width", 20)]
            set
            {
                // The Width getter is registered like the other getters, with an empty Type array
                // and int as its return type.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(global::Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<global::ZXing.PDF417.Internal.Codeword, int>(value), typeof(global::ZXing.PDF417.Internal.Codeword), this.Instance, "get_Width", typeof(int), new global::System.Type[] {});
            }
        }

        /// <summary>Sets the shim for <see cref="global::ZXing.PDF417.Internal.Codeword.setRowNumberAsRowIndicatorColumn()" />. The default implementation invokes the original method.
        /// <para>Takes: </para>
        /// <para>Returns: </para>
        /// </summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action setRowNumberAsRowIndicatorColumn
        {
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("setRowNumberAsRowIndicatorColumn", 20)]
            set
            {
                // This Uncurrify overload has no result type because the target returns void. It
                // turns the parameterless Action into an Action<Codeword> that receives the bound
                // object.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(global::Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<global::ZXing.PDF417.Internal.Codeword>(value), typeof(global::ZXing.PDF417.Internal.Codeword), this.Instance, "setRowNumberAsRowIndicatorColumn", typeof(void), new global::System.Type[] {});
            }
        }

        /// <summary>Shims all instances of a runtime type</summary>
        public static class AllInstances
        {
            /// <summary>Sets the shim for <see cref="global::ZXing.PDF417.Internal.Codeword.Bucket" />. The default implementation invokes the original method.
            /// <para>Takes: </para>
            /// <para>Returns: <see cref="int" /></para>
            /// </summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.PDF417.Internal.Codeword, int> BucketGet
            {
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("get_Bucket", 20)]
                set
                {
                    // Here the delegate already takes the Codeword as its first argument, so it is
                    // registered as is, without Uncurrify. The null target makes the detour apply
                    // to every Codeword rather than one object. For example,
                    // AllInstances.BucketGet = c => 7 makes Bucket read 7 on all of them.
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::ZXing.PDF417.Internal.Codeword), null, "get_Bucket", typeof(int), new global::System.Type[] {});
                }
            }

            /// <summary>Sets the shim for <see cref="global::ZXing.PDF417.Internal.Codeword.Bucket" />. The default implementation invokes the original method.
            /// <para>Takes: <see cref="int" /></para>
            /// <para>Returns: </para>
            /// </summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::ZXing.PDF417.Internal.Codeword, int> BucketSetInt32
            {
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("set_Bucket", 36)]
                set
                {
                    // The AllInstances setters use the same non-public call and the same number 36
                    // as their per-instance counterparts. For each member, the two classes must
                    // register the accessor the same way.
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(value, typeof(global::ZXing.PDF417.Internal.Codeword), null, "set_Bucket", typeof(void), new global::System.Type[] { typeof(int) });
                }
            }

            /// <summary>Sets the shim for <see cref="global::ZXing.PDF417.Internal.Codeword.EndX" />. The default implementation invokes the original method.
            /// <para>Takes: </para>
            /// <para>Returns: <see cref="int" /></para>
            /// </summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.PDF417.Internal.Codeword, int> EndXGet
            {
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("get_EndX", 20)]
                set
                {
                    // Like the other AllInstances getters, this is registered unchanged, and the
                    // delegate's first parameter is the receiving Codeword.
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::ZXing.PDF417.Internal.Codeword), null, "get_EndX", typeof(int), new global::System.Type[] {});
                }
            }

            /// <summary>Sets the shim for <see cref="global::ZXing.PDF417.Internal.Codeword.EndX" />. The default implementation invokes the original method.
            /// <para>Takes: <see cref="int" /></para>
            /// <para>Returns: </para>
            /// </summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::ZXing.PDF417.Internal.Codeword, int> EndXSetInt32
            {
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("set_EndX", 36)]
                set
                {
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(value, typeof(global::ZXing.PDF417.Internal.Codeword), null, "set_EndX", typeof(void), new global::System.Type[] { typeof(int) });
                }
            }

            /// <summary>Sets the shim for <see cref="global::ZXing.PDF417.Internal.Codeword.HasValidRowNumber" />. The default implementation invokes the original method.
            /// <para>Takes: </para>
            /// <para>Returns: <see cref="bool" /></para>
            /// </summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.PDF417.Internal.Codeword, bool> HasValidRowNumberGet
            {
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("get_HasValidRowNumber", 20)]
                set
                {
                    // With a null target, the getter detour answers for every Codeword. The
                    // delegate receives the Codeword being asked, so it can decide per object.
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::ZXing.PDF417.Internal.Codeword), null, "get_HasValidRowNumber", typeof(bool), new global::System.Type[] {});
                }
            }

            /// <summary>Sets the shim for <see cref="global::ZXing.PDF417.Internal.Codeword.IsValidRowNumber" />. The default implementation invokes the original method.
            /// <para>Takes: <see cref="int" /></para>
            /// <para>Returns: <see cref="bool" /></para>
            /// </summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.PDF417.Internal.Codeword, int, bool> IsValidRowNumberInt32
            {
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("IsValidRowNumber", 20)]
                set
                {
                    // The Func here takes the Codeword first, then the int argument. The Type
                    // array lists only the int, because the receiver is not a declared parameter.
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::ZXing.PDF417.Internal.Codeword), null, "IsValidRowNumber", typeof(bool), new global::System.Type[] { typeof(int) });
                }
            }

            /// <summary>Sets the shim for <see cref="global::ZXing.PDF417.Internal.Codeword.RowNumber" />. The default implementation invokes the original method.
            /// <para>Takes: </para>
            /// <para>Returns: <see cref="int" /></para>
            /// </summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.PDF417.Internal.Codeword, int> RowNumberGet
            {
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("get_RowNumber", 20)]
                set
                {
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::ZXing.PDF417.Internal.Codeword), null, "get_RowNumber", typeof(int), new global::System.Type[] {});
                }
            }

            /// <summary>Sets the shim for <see cref="global::ZXing.PDF417.Internal.Codeword.RowNumber" />. The default implementation invokes the original method.
            /// <para>Takes: <see cref="int" /></para>
            /// <para>Returns: </para>
            /// </summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::ZXing.PDF417.Internal.Codeword, int> RowNumberSetInt32
            {
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("set_RowNumber", 20)]
                set
                {
                    // RowNumber's setter is public here too, matching the per-instance
                    // registration with 20 and SetShimPublicInstance.
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::ZXing.PDF417.Internal.Codeword), null, "set_RowNumber", typeof(void), new global::System.Type[] { typeof(int) });
                }
            }

            /// <summary>Sets the shim for <see cref="global::ZXing.PDF417.Internal.Codeword.StartX" />. The default implementation invokes the original method.
            /// <para>Takes: </para>
            /// <para>Returns: <see cref="int" /></para>
            /// </summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.PDF417.Internal.Codeword, int> StartXGet
            {
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("get_StartX", 20)]
                set
                {
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::ZXing.PDF417.Internal.Codeword), null, "get_StartX", typeof(int), new global::System.Type[] {});
                }
            }

            /// <summary>Sets the shim for <see cref="global::ZXing.PDF417.Internal.Codeword.StartX" />. The default implementation invokes the original method.
            /// <para>Takes: <see cref="int" /></para>
            /// <para>Returns: </para>
            /// </summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::ZXing.PDF417.Internal.Codeword, int> StartXSetInt32
            {
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("set_StartX", 36)]
                set
                {
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(value, typeof(global::ZXing.PDF417.Internal.Codeword), null, "set_StartX", typeof(void), new global::System.Type[] { typeof(int) });
                }
            }

            /// <summary>Sets the shim for <see cref="global::ZXing.PDF417.Internal.Codeword.ToString()" />. The default implementation invokes the original method.
            /// <para>Takes: </para>
            /// <para>Returns: <see cref="string" /></para>
            /// </summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.PDF417.Internal.Codeword, string> ToString01
            {
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("ToString", 20)]
                set
                {
                    // The property is named ToString01 here, but the target method is chosen by
                    // the string "ToString". Renaming the property does not change which method is
                    // detoured.
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::ZXing.PDF417.Internal.Codeword), null, "ToString", typeof(string), new global::System.Type[] {});
                }
            }

            /// <summary>Sets the shim for <see cref="global::ZXing.PDF417.Internal.Codeword.Value" />. The default implementation invokes the original method.
            /// <para>Takes: </para>
            /// <para>Returns: <see cref="int" /></para>
            /// </summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.PDF417.Internal.Codeword, int> ValueGet
            {
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("get_Value", 20)]
                set
                {
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::ZXing.PDF417.Internal.Codeword), null, "get_Value", typeof(int), new global::System.Type[] {});
                }
            }

            /// <summary>Sets the shim for <see cref="global::ZXing.PDF417.Internal.Codeword.Value" />. The default implementation invokes the original method.
            /// <para>Takes: <see cref="int" /></para>
            /// <para>Returns: </para>
            /// </summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::ZXing.PDF417.Internal.Codeword, int> ValueSetInt32
            {
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("set_Value", 36)]
                set
                {
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(value, typeof(global::ZXing.PDF417.Internal.Codeword), null, "set_Value", typeof(void), new global::System.Type[] { typeof(int) });
                }
            }

            /// <summary>Sets the shim for <see cref="global::ZXing.PDF417.Internal.Codeword.Width" />. The default implementation invokes the original method.
            /// <para>Takes: </para>
            /// <para>Returns: <see cref="int" /></para>
            /// </summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.PDF417.Internal.Codeword, int> WidthGet
            {
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("get_Width", 20)]
                set
                {
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::ZXing.PDF417.Internal.Codeword), null, "get_Width", typeof(int), new global::System.Type[] {});
                }
            }

            /// <summary>Sets the shim for <see cref="global::ZXing.PDF417.Internal.Codeword.setRowNumberAsRowIndicatorColumn()" />. The default implementation invokes the original method.
            /// <para>Takes: </para>
            /// <para>Returns: </para>
            /// </summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::ZXing.PDF417.Internal.Codeword> setRowNumberAsRowIndicatorColumn
            {
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("setRowNumberAsRowIndicatorColumn", 20)]
                set
                {
                    // The Action<Codeword> receives whichever object the method was called on,
                    // because the null target registers the detour for all instances.
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::ZXing.PDF417.Internal.Codeword), null, "setRowNumberAsRowIndicatorColumn", typeof(void), new global::System.Type[] {});
                }
            }
        }
    }
}
