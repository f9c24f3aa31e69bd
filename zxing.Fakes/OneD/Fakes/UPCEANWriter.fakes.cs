namespace ZXing.OneD.Fakes
{
    using ZXing;
    using System;
    
    
    /// <summary>Shim for ZXing.OneD.UPCEANWriter.</summary>
    [global::System.Diagnostics.DebuggerDisplayAttribute("Shim de UPCEANWriter")]
    [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimClassAttribute(typeof(global::ZXing.OneD.UPCEANWriter))]
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
    public class ShimUPCEANWriter : global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimBase<global::ZXing.OneD.UPCEANWriter> {
        
        /// <summary>Initializes a new instance of the <see cref="ShimUPCEANWriter"/> class.</summary>
        /// <param name="instance">The instance to shim.</param>
        public ShimUPCEANWriter(global::ZXing.OneD.UPCEANWriter instance) : 
                base(instance) {
        }
        
        /// <summary>Fake behaviors implementation. Sets the current instance to behave as the factual one.</summary>
        public static void BehaveAsCurrent() {
            // CurrentProxy makes every UPCEANWriter member without a shim delegate run its real
            // code. It is attached to the type, so it affects every instance and not only the
            // shimmed one.
            Behavior = Microsoft.QualityTools.Testing.Fakes.Shims.ShimBehaviors.CurrentProxy;
        }
        
        /// <summary>Fake behaviors implementation. Sets the current instance to behave as NotImplemented.</summary>
        public static void BehaveAsNotImplemented() {
            // With NotImplemented, any UPCEANWriter member without a shim delegate throws instead
            // of running. An unexpected call then fails the test rather than passing silently.
            Behavior = Microsoft.QualityTools.Testing.Fakes.Shims.ShimBehaviors.NotImplemented;
        }
        
        /// <summary>Fake behavior implementation</summary>
        /// <value>The behavior.</value>
        public static global::Microsoft.QualityTools.Testing.Fakes.Shims.IShimBehavior Behavior {
            set {
                // The property has only a setter, so the behavior attached to the type can never
                // be read back from here.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimBehaviors.AttachToType(typeof(global::ZXing.OneD.UPCEANWriter), value);
            }
        }
        
        /// <summary>Binds the shim to a specific instance.</summary>
        /// <param name="target">The target.</param>
        public ShimUPCEANWriter Bind(global::ZXing.Writer target) {
            // A null target is rejected here, before anything reaches the shim runtime.
            if ((target == null)) {
                throw new global::System.ArgumentNullException("target");
            }
            // This routes the ZXing.Writer members of the target to this shim's delegates. The
            // method returns this so that setup calls can be chained.
            global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.Bind<global::ZXing.OneD.UPCEANWriter, ShimUPCEANWriter, global::ZXing.Writer>(this, target);
            return this;
        }
        
        /// <summary>Sets the shim for constructor UPCEANWriter()</summary>
        public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::ZXing.OneD.UPCEANWriter> Constructor {
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute(".ctor", 36)]
            set {
                // The constructor is registered as a non-public instance member. The null instance
                // makes the delegate run for every UPCEANWriter that is constructed.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(value, typeof(global::ZXing.OneD.UPCEANWriter), null, ".ctor", typeof(void), new Type[0]);
            }
        }
        
        /// <summary>Sets the behavior for instance method get DefaultMargin()</summary>
        public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<int> DefaultMarginGet {
            
            [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("get_DefaultMargin", 20)]
            set {
                // Uncurrify turns the parameterless delegate into one that takes the instance
                // first. Passing this.Instance limits the override to that single object.
                global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<global::ZXing.OneD.UPCEANWriter, int>(value), typeof(global::ZXing.OneD.UPCEANWriter), this.Instance, "get_DefaultMargin", typeof(int), new Type[0]);
            }
        }

        /// <summary>All instances shims.</summary>
        public static class AllInstances {
            
            /// <summary>Sets the behavior for instance method get DefaultMargin()</summary>
            public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.OneD.UPCEANWriter, int> DefaultMarginGet {
                
                [global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethodAttribute("get_DefaultMargin", 20)]
                set {
                    // A null instance applies this getter to every UPCEANWriter, which is why this
                    // delegate receives the instance as its first argument.
                    global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::ZXing.OneD.UPCEANWriter), null, "get_DefaultMargin", typeof(int), new Type[0]);
                }
            }
        }
    }
}
