using Microsoft.QualityTools.Testing.Fakes;
using Microsoft.QualityTools.Testing.Fakes.Shims;
using System;
using System.Collections.Generic;
using System.Diagnostics;
using ZXing.Common;


#pragma warning disable 1591

namespace ZXing.Common.Fakes {
    
    
    /// <summary>
    /// Shim para o tipo ZXing.Common.DecoderResult.
    /// </summary>
    [ShimClassAttribute(typeof(DecoderResult))]
    [DebuggerNonUserCode()]
    [DebuggerDisplay("Shim de DecoderResult")]
    public class ShimDecoderResult : ShimBase<DecoderResult> {
        
        /// <summary>
        /// Inicializa uma nova instância da classe <see cref="ShimDecoderResult" />.
        /// </summary>
        public ShimDecoderResult() {
        }
        
        /// <summary>
        /// Inicializa uma nova instância da classe <see cref="ShimDecoderResult" />.
        /// </summary>
        /// <param name="instance">A instância a ser moldada.</param>
        public ShimDecoderResult(DecoderResult instance) : 
                base(instance) {
        }
        
        /// <summary>
        /// Configura o comportamento do shim de todos os métodos e propriedades do tipo para se comportar como os delegates atuais.
        /// </summary>
        public static void BehaveAsCurrent() {
            // Behavior is attached to typeof(DecoderResult), so this changes every DecoderResult,
            // not only the instance wrapped by this shim.
            ShimDecoderResult.Behavior = ShimBehaviors.CurrentProxy;
        }
        
        /// <summary>
        /// Configura o comportamento do shim de todos os métodos e propriedades do tipo para se comportar como o stub.
        /// </summary>
        public static void BehaveAsNotImplemented() {
            // This is type-wide as well. Members with no delegate registered take the
            // NotImplemented behavior for all instances until another behavior is set.
            ShimDecoderResult.Behavior = ShimBehaviors.NotImplemented;
        }
        
        /// <summary>
        /// The property is write-only, so the current behavior cannot be read back. A later
        /// assignment replaces the earlier one for the whole type.
        /// </summary>
        public static IShimBehavior Behavior {
            set {
                ShimBehaviors.AttachToType(typeof(DecoderResult), value);
            }
        }
        
        /// <summary>
        /// Fornece acesso à propriedade ByteSegments do tipo moldado para delegates.
        /// </summary>
        public FakesDelegates.Func<IList<byte[]>> ByteSegmentsGet {
            // The number 20 appears only on members registered through SetShimPublicInstance, and
            // 36 only on those registered through SetShimNonPublicInstance. Keep each attribute
            // paired with its registration call.
            [ShimMethodAttribute("get_ByteSegments", 20)]
            set {
                // Uncurrify turns the parameterless delegate into one that takes the
                // DecoderResult, bound to this.Instance. Only that object is redirected. A getter
                // takes no arguments, so no parameter type array is passed.
                ShimRuntime.SetShimPublicInstance(value.Uncurrify<DecoderResult, IList<byte[]>>(), typeof(DecoderResult), this.Instance, "get_ByteSegments", typeof(IList<byte[]>));
            }
        }
        
        /// <summary>
        /// Fornece acesso ao método set_ByteSegments do tipo moldado para delegates.
        /// </summary>
        public FakesDelegates.Action<IList<byte[]>> ByteSegmentsSetIListOfByteArray {
            [ShimMethodAttribute("set_ByteSegments", 36)]
            set {
                // The setter is registered as non-public, so tests cannot call it directly on
                // DecoderResult. The parameter type array must match the setter signature exactly,
                // or the member is not found.
                ShimRuntime.SetShimNonPublicInstance(value.Uncurrify<DecoderResult, IList<byte[]>>(), typeof(DecoderResult), this.Instance, "set_ByteSegments", typeof(void), new Type[] {
                            typeof(IList<byte[]>)});
            }
        }
        
        /// <summary>
        /// Fornece acesso ao método .ctor do tipo moldado para delegates.
        /// </summary>
        public static FakesDelegates.Action<DecoderResult, byte[], string, IList<byte[]>, string> ConstructorByteArrayStringIListOfByteArrayString {
            // Static and registered with a null instance, so it applies to every DecoderResult
            // built through this four-argument overload. The delegate already takes the object
            // under construction as its first argument, so no Uncurrify is needed.
            [ShimMethodAttribute(".ctor", 20)]
            set {
                ShimRuntime.SetShimPublicInstance(value, typeof(DecoderResult), null, ".ctor", typeof(void), new Type[] {
                            typeof(byte[]), 
                            typeof(string), 
                            typeof(IList<byte[]>), 
                            typeof(string)});
            }
        }
        
        /// <summary>
        /// Fornece acesso ao método .ctor do tipo moldado para delegates.
        /// </summary>
        public static FakesDelegates.Action<DecoderResult, byte[], string, IList<byte[]>, string, int, int> ConstructorByteArrayStringIListOfByteArrayStringInt32Int32 {
            // The six-type array is what tells this overload apart from the four-argument one.
            // Shimming one overload leaves the other running the real constructor.
            [ShimMethodAttribute(".ctor", 20)]
            set {
                ShimRuntime.SetShimPublicInstance(value, typeof(DecoderResult), null, ".ctor", typeof(void), new Type[] {
                            typeof(byte[]), 
                            typeof(string), 
                            typeof(IList<byte[]>), 
                            typeof(string), 
                            typeof(int), 
                            typeof(int)});
            }
        }
        
        /// <summary>
        /// Fornece acesso à propriedade ECLevel do tipo moldado para delegates.
        /// </summary>
        public FakesDelegates.Func<string> ECLevelGet {
            // The delegate fires only for this.Instance. Other DecoderResult objects keep their
            // own ECLevel.
            [ShimMethodAttribute("get_ECLevel", 20)]
            set {
                ShimRuntime.SetShimPublicInstance(value.Uncurrify<DecoderResult, string>(), typeof(DecoderResult), this.Instance, "get_ECLevel", typeof(string));
            }
        }
        
        /// <summary>
        /// Fornece acesso ao método set_ECLevel do tipo moldado para delegates.
        /// </summary>
        public FakesDelegates.Action<string> ECLevelSetString {
            [ShimMethodAttribute("set_ECLevel", 36)]
            set {
                // The ECLevel setter is non-public, unlike the Erasures and ErrorsCorrected
                // setters below. That is why it uses the NonPublic call and 36.
                ShimRuntime.SetShimNonPublicInstance(value.Uncurrify<DecoderResult, string>(), typeof(DecoderResult), this.Instance, "set_ECLevel", typeof(void), new Type[] {
                            typeof(string)});
            }
        }
        
        /// <summary>
        /// Fornece acesso à propriedade Erasures do tipo moldado para delegates.
        /// </summary>
        public FakesDelegates.Func<int> ErasuresGet {
            // The replacement value comes from the delegate on each read. Nothing is stored in the
            // instance.
            [ShimMethodAttribute("get_Erasures", 20)]
            set {
                ShimRuntime.SetShimPublicInstance(value.Uncurrify<DecoderResult, int>(), typeof(DecoderResult), this.Instance, "get_Erasures", typeof(int));
            }
        }
        
        /// <summary>
        /// Fornece acesso à propriedade Erasures do tipo moldado para delegates.
        /// </summary>
        public FakesDelegates.Action<int> ErasuresSetInt32 {
            // Erasures has a public setter, so this uses SetShimPublicInstance and 20. Switching
            // to the NonPublic call would target a member kind the setter does not have.
            [ShimMethodAttribute("set_Erasures", 20)]
            set {
                ShimRuntime.SetShimPublicInstance(value.Uncurrify<DecoderResult, int>(), typeof(DecoderResult), this.Instance, "set_Erasures", typeof(void), new Type[] {
                            typeof(int)});
            }
        }
        
        /// <summary>
        /// Fornece acesso à propriedade ErrorsCorrected do tipo moldado para delegates.
        /// </summary>
        public FakesDelegates.Func<int> ErrorsCorrectedGet {
            [ShimMethodAttribute("get_ErrorsCorrected", 20)]
            set {
                // Only reads on this.Instance are redirected, so values written through
                // ErrorsCorrectedSetInt32 are seen here only if the test's own delegates share
                // state.
                ShimRuntime.SetShimPublicInstance(value.Uncurrify<DecoderResult, int>(), typeof(DecoderResult), this.Instance, "get_ErrorsCorrected", typeof(int));
            }
        }
        
        /// <summary>
        /// Fornece acesso à propriedade ErrorsCorrected do tipo moldado para delegates.
        /// </summary>
        public FakesDelegates.Action<int> ErrorsCorrectedSetInt32 {
            [ShimMethodAttribute("set_ErrorsCorrected", 20)]
            set {
                ShimRuntime.SetShimPublicInstance(value.Uncurrify<DecoderResult, int>(), typeof(DecoderResult), this.Instance, "set_ErrorsCorrected", typeof(void), new Type[] {
                            typeof(int)});
            }
        }
        
        /// <summary>
        /// Fornece acesso à propriedade Other do tipo moldado para delegates.
        /// </summary>
        public FakesDelegates.Func<object> OtherGet {
            [ShimMethodAttribute("get_Other", 20)]
            set {
                // The delegate is typed object, so any value compiles. Callers of Other still have
                // to cast what it returns.
                ShimRuntime.SetShimPublicInstance(value.Uncurrify<DecoderResult, object>(), typeof(DecoderResult), this.Instance, "get_Other", typeof(object));
            }
        }
        
        /// <summary>
        /// Fornece acesso à propriedade Other do tipo moldado para delegates.
        /// </summary>
        public FakesDelegates.Action<object> OtherSetObject {
            // Other's setter is public, so it is registered the same way as its getter.
            [ShimMethodAttribute("set_Other", 20)]
            set {
                ShimRuntime.SetShimPublicInstance(value.Uncurrify<DecoderResult, object>(), typeof(DecoderResult), this.Instance, "set_Other", typeof(void), new Type[] {
                            typeof(object)});
            }
        }
        
        /// <summary>
        /// Fornece acesso à propriedade RawBytes do tipo moldado para delegates.
        /// </summary>
        public FakesDelegates.Func<byte[]> RawBytesGet {
            [ShimMethodAttribute("get_RawBytes", 20)]
            set {
                // The delegate's array is handed to callers of RawBytes directly for this
                // instance.
                ShimRuntime.SetShimPublicInstance(value.Uncurrify<DecoderResult, byte[]>(), typeof(DecoderResult), this.Instance, "get_RawBytes", typeof(byte[]));
            }
        }
        
        /// <summary>
        /// Fornece acesso ao método set_RawBytes do tipo moldado para delegates.
        /// </summary>
        public FakesDelegates.Action<byte[]> RawBytesSetByteArray {
            [ShimMethodAttribute("set_RawBytes", 36)]
            set {
                ShimRuntime.SetShimNonPublicInstance(value.Uncurrify<DecoderResult, byte[]>(), typeof(DecoderResult), this.Instance, "set_RawBytes", typeof(void), new Type[] {
                            typeof(byte[])});
            }
        }
        
        /// <summary>
        /// Fornece acesso à propriedade StructuredAppend do tipo moldado para delegates.
        /// </summary>
        public FakesDelegates.Func<bool> StructuredAppendGet {
            // Only the StructuredAppend getter can be replaced here. No shim for a
            // StructuredAppend setter is offered in this class.
            [ShimMethodAttribute("get_StructuredAppend", 20)]
            set {
                ShimRuntime.SetShimPublicInstance(value.Uncurrify<DecoderResult, bool>(), typeof(DecoderResult), this.Instance, "get_StructuredAppend", typeof(bool));
            }
        }
        
        /// <summary>
        /// Fornece acesso à propriedade StructuredAppendParity do tipo moldado para delegates.
        /// </summary>
        public FakesDelegates.Func<int> StructuredAppendParityGet {
            // StructuredAppendParity and StructuredAppendSequenceNumber are shimmed separately.
            // Replacing one does not change what the other returns.
            [ShimMethodAttribute("get_StructuredAppendParity", 20)]
            set {
                ShimRuntime.SetShimPublicInstance(value.Uncurrify<DecoderResult, int>(), typeof(DecoderResult), this.Instance, "get_StructuredAppendParity", typeof(int));
            }
        }
        
        /// <summary>
        /// Fornece acesso ao método set_StructuredAppendParity do tipo moldado para delegates.
        /// </summary>
        public FakesDelegates.Action<int> StructuredAppendParitySetInt32 {
            [ShimMethodAttribute("set_StructuredAppendParity", 36)]
            set {
                ShimRuntime.SetShimNonPublicInstance(value.Uncurrify<DecoderResult, int>(), typeof(DecoderResult), this.Instance, "set_StructuredAppendParity", typeof(void), new Type[] {
                            typeof(int)});
            }
        }
        
        /// <summary>
        /// Fornece acesso à propriedade StructuredAppendSequenceNumber do tipo moldado para delegates.
        /// </summary>
        public FakesDelegates.Func<int> StructuredAppendSequenceNumberGet {
            [ShimMethodAttribute("get_StructuredAppendSequenceNumber", 20)]
            set {
                ShimRuntime.SetShimPublicInstance(value.Uncurrify<DecoderResult, int>(), typeof(DecoderResult), this.Instance, "get_StructuredAppendSequenceNumber", typeof(int));
            }
        }

        /// <summary>
        /// Provides access to the non-public set_StructuredAppendSequenceNumber method of the
        /// shimmed type, for this instance only.
        /// </summary>
        public FakesDelegates.Action<int> StructuredAppendSequenceNumberSetInt32 {
            [ShimMethodAttribute("set_StructuredAppendSequenceNumber", 36)]
            set {
                ShimRuntime.SetShimNonPublicInstance(value.Uncurrify<DecoderResult, int>(), typeof(DecoderResult), this.Instance, "set_StructuredAppendSequenceNumber", typeof(void), new Type[] {
                            typeof(int)});
            }
        }
        
        /// <summary>
        /// Fornece acesso à propriedade Text do tipo moldado para delegates.
        /// </summary>
        public FakesDelegates.Func<string> TextGet {
            [ShimMethodAttribute("get_Text", 20)]
            set {
                // As with the other instance shims, the replacement applies only inside an active
                // ShimsContext and only to this.Instance.
                ShimRuntime.SetShimPublicInstance(value.Uncurrify<DecoderResult, string>(), typeof(DecoderResult), this.Instance, "get_Text", typeof(string));
            }
        }
        
        /// <summary>
        /// Fornece acesso ao método set_Text do tipo moldado para delegates.
        /// </summary>
        public FakesDelegates.Action<string> TextSetString {
            [ShimMethodAttribute("set_Text", 36)]
            set {
                // The setter is non-public, so the type array holding only string must stay in
                // step with its signature.
                ShimRuntime.SetShimNonPublicInstance(value.Uncurrify<DecoderResult, string>(), typeof(DecoderResult), this.Instance, "set_Text", typeof(void), new Type[] {
                            typeof(string)});
            }
        }
        
        /// <summary>
        /// Ajuda a criar stubs de todas as instâncias.
        /// </summary>
        public static class AllInstances {
            
            /// <summary>
            /// Fornece acesso à propriedade ByteSegments do tipo moldado para todas as instâncias.
            /// </summary>
            public static FakesDelegates.Func<DecoderResult, IList<byte[]>> ByteSegmentsGet {
                [ShimMethodAttribute("get_ByteSegments", 20)]
                set {
                    // No Uncurrify is needed because the delegate already takes the DecoderResult
                    // as an explicit parameter.
                    ShimRuntime.SetShimPublicInstance(value, typeof(DecoderResult), null, "get_ByteSegments", typeof(IList<byte[]>));
                }
            }
            
            /// <summary>
            /// Fornece acesso ao método set_ByteSegments do tipo moldado para todas as instâncias.
            /// </summary>
            public static FakesDelegates.Action<DecoderResult, IList<byte[]>> ByteSegmentsSetIListOfByteArray {
                [ShimMethodAttribute("set_ByteSegments", 36)]
                set {
                    // This is non-public, like the instance-level ByteSegments setter. Both places
                    // must agree on the registration call and on 36.
                    ShimRuntime.SetShimNonPublicInstance(value, typeof(DecoderResult), null, "set_ByteSegments", typeof(void), new Type[] {
                                typeof(IList<byte[]>)});
                }
            }
            
            /// <summary>
            /// Fornece acesso à propriedade ECLevel do tipo moldado para todas as instâncias.
            /// </summary>
            public static FakesDelegates.Func<DecoderResult, string> ECLevelGet {
                [ShimMethodAttribute("get_ECLevel", 20)]
                set {
                    ShimRuntime.SetShimPublicInstance(value, typeof(DecoderResult), null, "get_ECLevel", typeof(string));
                }
            }
            
            /// <summary>
            /// Fornece acesso ao método set_ECLevel do tipo moldado para todas as instâncias.
            /// </summary>
            public static FakesDelegates.Action<DecoderResult, string> ECLevelSetString {
                [ShimMethodAttribute("set_ECLevel", 36)]
                set {
                    ShimRuntime.SetShimNonPublicInstance(value, typeof(DecoderResult), null, "set_ECLevel", typeof(void), new Type[] {
                                typeof(string)});
                }
            }
            
            /// <summary>
            /// Fornece acesso à propriedade Erasures do tipo moldado para todas as instâncias.
            /// </summary>
            public static FakesDelegates.Func<DecoderResult, int> ErasuresGet {
                [ShimMethodAttribute("get_Erasures", 20)]
                set {
                    ShimRuntime.SetShimPublicInstance(value, typeof(DecoderResult), null, "get_Erasures", typeof(int));
                }
            }
            
            /// <summary>
            /// Fornece acesso à propriedade Erasures do tipo moldado para todas as instâncias.
            /// </summary>
            public static FakesDelegates.Action<DecoderResult, int> ErasuresSetInt32 {
                [ShimMethodAttribute("set_Erasures", 20)]
                set {
                    // This is public, matching the instance-level Erasures setter.
                    ShimRuntime.SetShimPublicInstance(value, typeof(DecoderResult), null, "set_Erasures", typeof(void), new Type[] {
                                typeof(int)});
                }
            }
            
            /// <summary>
            /// Fornece acesso à propriedade ErrorsCorrected do tipo moldado para todas as instâncias.
            /// </summary>
            public static FakesDelegates.Func<DecoderResult, int> ErrorsCorrectedGet {
                [ShimMethodAttribute("get_ErrorsCorrected", 20)]
                set {
                    ShimRuntime.SetShimPublicInstance(value, typeof(DecoderResult), null, "get_ErrorsCorrected", typeof(int));
                }
            }
            
            /// <summary>
            /// Fornece acesso à propriedade ErrorsCorrected do tipo moldado para todas as instâncias.
            /// </summary>
            public static FakesDelegates.Action<DecoderResult, int> ErrorsCorrectedSetInt32 {
                [ShimMethodAttribute("set_ErrorsCorrected", 20)]
                set {
                    // This is public, matching the instance-level ErrorsCorrected setter.
                    ShimRuntime.SetShimPublicInstance(value, typeof(DecoderResult), null, "set_ErrorsCorrected", typeof(void), new Type[] {
                                typeof(int)});
                }
            }
            
            /// <summary>
            /// Fornece acesso à propriedade Other do tipo moldado para todas as instâncias.
            /// </summary>
            public static FakesDelegates.Func<DecoderResult, object> OtherGet {
                [ShimMethodAttribute("get_Other", 20)]
                set {
                    ShimRuntime.SetShimPublicInstance(value, typeof(DecoderResult), null, "get_Other", typeof(object));
                }
            }
            
            /// <summary>
            /// Fornece acesso à propriedade Other do tipo moldado para todas as instâncias.
            /// </summary>
            public static FakesDelegates.Action<DecoderResult, object> OtherSetObject {
                [ShimMethodAttribute("set_Other", 20)]
                set {
                    // This is public, matching the instance-level Other setter.
                    ShimRuntime.SetShimPublicInstance(value, typeof(DecoderResult), null, "set_Other", typeof(void), new Type[] {
                                typeof(object)});
                }
            }
            
            /// <summary>
            /// Fornece acesso à propriedade RawBytes do tipo moldado para todas as instâncias.
            /// </summary>
            public static FakesDelegates.Func<DecoderResult, byte[]> RawBytesGet {
                [ShimMethodAttribute("get_RawBytes", 20)]
                set {
                    ShimRuntime.SetShimPublicInstance(value, typeof(DecoderResult), null, "get_RawBytes", typeof(byte[]));
                }
            }
            
            /// <summary>
            /// Fornece acesso ao método set_RawBytes do tipo moldado para todas as instâncias.
            /// </summary>
            public static FakesDelegates.Action<DecoderResult, byte[]> RawBytesSetByteArray {
                [ShimMethodAttribute("set_RawBytes", 36)]
                set {
                    // This is non-public. The single byte[] parameter type selects the setter.
                    ShimRuntime.SetShimNonPublicInstance(value, typeof(DecoderResult), null, "set_RawBytes", typeof(void), new Type[] {
                                typeof(byte[])});
                }
            }
            
            /// <summary>
            /// Fornece acesso à propriedade StructuredAppend do tipo moldado para todas as instâncias.
            /// </summary>
            public static FakesDelegates.Func<DecoderResult, bool> StructuredAppendGet {
                [ShimMethodAttribute("get_StructuredAppend", 20)]
                set {
                    // Only the getter is available for all instances too. There is no
                    // StructuredAppend setter member.
                    ShimRuntime.SetShimPublicInstance(value, typeof(DecoderResult), null, "get_StructuredAppend", typeof(bool));
                }
            }
            
            /// <summary>
            /// Fornece acesso à propriedade StructuredAppendParity do tipo moldado para todas as instâncias.
            /// </summary>
            public static FakesDelegates.Func<DecoderResult, int> StructuredAppendParityGet {
                [ShimMethodAttribute("get_StructuredAppendParity", 20)]
                set {
                    ShimRuntime.SetShimPublicInstance(value, typeof(DecoderResult), null, "get_StructuredAppendParity", typeof(int));
                }
            }
            
            /// <summary>
            /// Fornece acesso ao método set_StructuredAppendParity do tipo moldado para todas as instâncias.
            /// </summary>
            public static FakesDelegates.Action<DecoderResult, int> StructuredAppendParitySetInt32 {
                [ShimMethodAttribute("set_StructuredAppendParity", 36)]
                set {
                    // This is non-public, like the instance-level StructuredAppendParity setter.
                    ShimRuntime.SetShimNonPublicInstance(value, typeof(DecoderResult), null, "set_StructuredAppendParity", typeof(void), new Type[] {
                                typeof(int)});
                }
            }
            
            /// <summary>
            /// Fornece acesso à propriedade StructuredAppendSequenceNumber do tipo moldado para todas as instâncias.
            /// </summary>
            public static FakesDelegates.Func<DecoderResult, int> StructuredAppendSequenceNumberGet {
                [ShimMethodAttribute("get_StructuredAppendSequenceNumber", 20)]
                set {
                    ShimRuntime.SetShimPublicInstance(value, typeof(DecoderResult), null, "get_StructuredAppendSequenceNumber", typeof(int));
                }
            }

            /// <summary>
            /// Provides access to the non-public set_StructuredAppendSequenceNumber method of the
            /// shimmed type for all instances.
            /// </summary>
            public static FakesDelegates.Action<DecoderResult, int> StructuredAppendSequenceNumberSetInt32 {
                [ShimMethodAttribute("set_StructuredAppendSequenceNumber", 36)]
                set {
                    ShimRuntime.SetShimNonPublicInstance(value, typeof(DecoderResult), null, "set_StructuredAppendSequenceNumber", typeof(void), new Type[] {
                                typeof(int)});
                }
            }
            
            /// <summary>
            /// Fornece acesso à propriedade Text do tipo moldado para todas as instâncias.
            /// </summary>
            public static FakesDelegates.Func<DecoderResult, string> TextGet {
                [ShimMethodAttribute("get_Text", 20)]
                set {
                    // A type-wide delegate and an instance delegate can both be set for get_Text.
                    // Tests should set only the one they mean to rely on.
                    ShimRuntime.SetShimPublicInstance(value, typeof(DecoderResult), null, "get_Text", typeof(string));
                }
            }
            
            /// <summary>
            /// Fornece acesso ao método set_Text do tipo moldado para todas as instâncias.
            /// </summary>
            public static FakesDelegates.Action<DecoderResult, string> TextSetString {
                [ShimMethodAttribute("set_Text", 36)]
                set {
                    // This is non-public. The string parameter type must match the set_Text
                    // signature.
                    ShimRuntime.SetShimNonPublicInstance(value, typeof(DecoderResult), null, "set_Text", typeof(void), new Type[] {
                                typeof(string)});
                }
            }
        }
    }
}
