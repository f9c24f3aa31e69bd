/*
 * Lets tests replace the behavior of PDF417EncodingOptions members with delegates through the
 * Microsoft Fakes shim runtime. Each write-only property hands a delegate to ShimRuntime along
 * with the target type, the member's runtime name, and its return and parameter types. Together
 * these identify the one accessor to detour. Properties on an instance of this class pass the
 * wrapped object, so their detours affect only that object. Properties on the nested AllInstances
 * class pass null and apply to every object of the type. The static Behavior setter decides what
 * members without a shim do.
 */
using System;
using System.Diagnostics;
using System.Diagnostics.CodeAnalysis;

namespace ZXing.PDF417.Fakes
{
	/// <summary>Shim class for ZXing.PDF417.PDF417EncodingOptions</summary>
	[DebuggerNonUserCode]
	[DebuggerDisplay("Shim de PDF417EncodingOptions")]
	[global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimClass(typeof(global::ZXing.PDF417.PDF417EncodingOptions))]
	public class ShimPDF417EncodingOptions : global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimBase<global::ZXing.PDF417.PDF417EncodingOptions>
	{
		/// <summary>Initializes a shim object of type ZXing.PDF417.PDF417EncodingOptions</summary>
		public ShimPDF417EncodingOptions()
		{
		}

		/// <summary>Initializes a shim object of type ZXing.PDF417.PDF417EncodingOptions with 1 instance(s).</summary>
		public ShimPDF417EncodingOptions(global::ZXing.PDF417.PDF417EncodingOptions instance) : base(instance)
		{
		}

		/// <summary>Switches the behavior of the ZXing.PDF417.PDF417EncodingOptions constructor to the current implementation.</summary>
		public static void BehaveAsCurrent()
		{
			// CurrentProxy makes members with no shim installed run the real PDF417EncodingOptions
			// code. A test can then detour a single property and leave the rest working normally.
			Behavior = global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimBehaviors.CurrentProxy;
		}

		/// <summary>Switches the behavior of the ZXing.PDF417.PDF417EncodingOptions constructor to the not-implemented implementation.</summary>
		public static void BehaveAsNotImplemented()
		{
			// NotImplemented makes any member without a shim throw when it is called. Every call a
			// test did not explicitly set up then surfaces as an error.
			Behavior = global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimBehaviors.NotImplemented;
		}

		/// <summary>Sets the behavior of the ZXing.PDF417.PDF417EncodingOptions constructor.</summary>
		public static global::Microsoft.QualityTools.Testing.Fakes.Shims.IShimBehavior Behavior
		{
			// The property is write-only. A behavior can be assigned but never read back from
			// here.
			set {
				// AttachToType receives the PDF417EncodingOptions type itself and no instance. The
				// chosen behavior therefore applies to the type as a whole, not only to the object
				// this shim wraps.
				global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimBehaviors.AttachToType(typeof(global::ZXing.PDF417.PDF417EncodingOptions), value);
			}
		}

		/// <summary>Sets the shim stub for the get_CharacterSet method.</summary>
		public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<string> CharacterSetGet
		{
			// The attribute records the runtime accessor name get_CharacterSet and the public
			// instance binding flags. C# compiles property getters to methods with this get_
			// prefix, and that is the name the runtime matches.
			[global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("get_CharacterSet", global::System.Reflection.BindingFlags.Instance | global::System.Reflection.BindingFlags.Public)]
			set {
				// Uncurrify turns the receiver-less Func<string> into a Func that takes the
				// PDF417EncodingOptions first, the form the runtime registers. base.Instance
				// limits the detour to the wrapped object. typeof(string) is the return type used
				// to match the getter.
				global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance((System.Delegate)(global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.PDF417.PDF417EncodingOptions,string>)value.Uncurrify<global::ZXing.PDF417.PDF417EncodingOptions,string>(), typeof(global::ZXing.PDF417.PDF417EncodingOptions), (object)base.Instance, "get_CharacterSet", typeof(string));
			}
		}

		/// <summary>Sets the shim stub for the set_CharacterSet method.</summary>
		public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<string> CharacterSetSetString
		{
			// Setters compile to set_ methods returning void. The signature passed below therefore
			// lists typeof(void) first and then the single parameter type string.
			[global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("set_CharacterSet", global::System.Reflection.BindingFlags.Instance | global::System.Reflection.BindingFlags.Public)]
			set {
				// Example: assigning s => { } here makes CharacterSet assignments on the wrapped
				// object do nothing. Other PDF417EncodingOptions objects still run the real
				// setter, because only base.Instance is targeted.
				global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance((System.Delegate)(global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::ZXing.PDF417.PDF417EncodingOptions,string>)value.Uncurrify<global::ZXing.PDF417.PDF417EncodingOptions,string>(), typeof(global::ZXing.PDF417.PDF417EncodingOptions), (object)base.Instance, "set_CharacterSet", typeof(void), typeof(string));
			}
		}

		/// <summary>Sets the shim stub for the get_Compact method.</summary>
		public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<bool> CompactGet
		{
			// Follows the CharacterSet pattern, with bool as the value type of the Compact
			// accessor.
			[global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("get_Compact", global::System.Reflection.BindingFlags.Instance | global::System.Reflection.BindingFlags.Public)]
			set {
				// The cast to Func<PDF417EncodingOptions,bool> matches what Uncurrify returns. The
				// runtime thus receives a delegate whose first argument is the object being read.
				global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance((System.Delegate)(global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.PDF417.PDF417EncodingOptions,bool>)value.Uncurrify<global::ZXing.PDF417.PDF417EncodingOptions,bool>(), typeof(global::ZXing.PDF417.PDF417EncodingOptions), (object)base.Instance, "get_Compact", typeof(bool));
			}
		}

		/// <summary>Sets the shim stub for the set_Compact method.</summary>
		public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<bool> CompactSetBoolean
		{
			// Name set_Compact plus public instance flags select the Compact setter.
			[global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("set_Compact", global::System.Reflection.BindingFlags.Instance | global::System.Reflection.BindingFlags.Public)]
			set {
				// typeof(void) and typeof(bool) are the return and parameter types that, with the
				// name, identify the setter being detoured.
				global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance((System.Delegate)(global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::ZXing.PDF417.PDF417EncodingOptions,bool>)value.Uncurrify<global::ZXing.PDF417.PDF417EncodingOptions,bool>(), typeof(global::ZXing.PDF417.PDF417EncodingOptions), (object)base.Instance, "set_Compact", typeof(void), typeof(bool));
			}
		}

		/// <summary>Sets the shim stub for the get_Compaction method.</summary>
		public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.PDF417.Internal.Compaction> CompactionGet
		{
			// The getter's value type comes from the ZXing.PDF417.Internal namespace. A stub
			// assigned here must return exactly that Compaction type.
			[global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("get_Compaction", global::System.Reflection.BindingFlags.Instance | global::System.Reflection.BindingFlags.Public)]
			set {
				// The return type passed to the runtime must equal the accessor's declared type.
				// Otherwise the name-and-signature lookup would not match get_Compaction.
				global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance((System.Delegate)(global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.PDF417.PDF417EncodingOptions,global::ZXing.PDF417.Internal.Compaction>)value.Uncurrify<global::ZXing.PDF417.PDF417EncodingOptions,global::ZXing.PDF417.Internal.Compaction>(), typeof(global::ZXing.PDF417.PDF417EncodingOptions), (object)base.Instance, "get_Compaction", typeof(global::ZXing.PDF417.Internal.Compaction));
			}
		}

		/// <summary>Sets the shim stub for the set_Compaction method.</summary>
		public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::ZXing.PDF417.Internal.Compaction> CompactionSetCompaction
		{
			// The setter detour for Compaction on the wrapped object only.
			[global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("set_Compaction", global::System.Reflection.BindingFlags.Instance | global::System.Reflection.BindingFlags.Public)]
			set {
				// The Action is uncurried to take the PDF417EncodingOptions first and the
				// Compaction value second. The signature lists void and then Compaction.
				global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance((System.Delegate)(global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::ZXing.PDF417.PDF417EncodingOptions,global::ZXing.PDF417.Internal.Compaction>)value.Uncurrify<global::ZXing.PDF417.PDF417EncodingOptions,global::ZXing.PDF417.Internal.Compaction>(), typeof(global::ZXing.PDF417.PDF417EncodingOptions), (object)base.Instance, "set_Compaction", typeof(void), typeof(global::ZXing.PDF417.Internal.Compaction));
			}
		}

		/// <summary>Sets the shim stub for the .ctor method.</summary>
		public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::ZXing.PDF417.PDF417EncodingOptions> Constructor
		{
			// The constructor shim is static because it must be set before any particular object
			// exists.
			[global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod(".ctor", global::System.Reflection.BindingFlags.Instance | global::System.Reflection.BindingFlags.Public)]
			set {
				// The delegate is passed as is, with null as the instance. It already takes the
				// object under construction as its only argument, and it runs for every
				// construction of PDF417EncodingOptions. The signature holds only typeof(void)
				// because this constructor takes no parameters.
				global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance((System.Delegate)value, typeof(global::ZXing.PDF417.PDF417EncodingOptions), (object)null, ".ctor", typeof(void));
			}
		}

		/// <summary>Shim type for the members of all instances of ZXing.PDF417.PDF417EncodingOptions</summary>
		public static class AllInstances
		{
			/// <summary>Sets the shim stub for the get_CharacterSet method.</summary>
			public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.PDF417.PDF417EncodingOptions, string> CharacterSetGet
			{
				// Delegates in AllInstances take the PDF417EncodingOptions receiver explicitly as
				// their first argument, so no Uncurrify step is needed before registration.
				[global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("get_CharacterSet", global::System.Reflection.BindingFlags.Instance | global::System.Reflection.BindingFlags.Public)]
				set {
					// Passing null as the instance applies this getter detour to every
					// PDF417EncodingOptions object. The lambda can inspect its receiver argument
					// to answer differently per object.
					global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance((System.Delegate)value, typeof(global::ZXing.PDF417.PDF417EncodingOptions), (object)null, "get_CharacterSet", typeof(string));
				}
			}

			/// <summary>Sets the shim stub for the set_CharacterSet method.</summary>
			public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::ZXing.PDF417.PDF417EncodingOptions, string> CharacterSetSetString
			{
				// For all instances, the delegate receives the target object and the assigned
				// string.
				[global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("set_CharacterSet", global::System.Reflection.BindingFlags.Instance | global::System.Reflection.BindingFlags.Public)]
				set {
					// The signature is void with one string parameter, matching the
					// set_CharacterSet accessor.
					global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance((System.Delegate)value, typeof(global::ZXing.PDF417.PDF417EncodingOptions), (object)null, "set_CharacterSet", typeof(void), typeof(string));
				}
			}

			/// <summary>Sets the shim stub for the get_Compact method.</summary>
			public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.PDF417.PDF417EncodingOptions, bool> CompactGet
			{
				// The Compact getter is detoured for every instance, with a delegate of the form
				// (options) => bool.
				[global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("get_Compact", global::System.Reflection.BindingFlags.Instance | global::System.Reflection.BindingFlags.Public)]
				set {
					// A null instance applies the detour to all objects. The return type bool
					// completes the lookup key.
					global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance((System.Delegate)value, typeof(global::ZXing.PDF417.PDF417EncodingOptions), (object)null, "get_Compact", typeof(bool));
				}
			}

			/// <summary>Sets the shim stub for the set_Compact method.</summary>
			public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::ZXing.PDF417.PDF417EncodingOptions, bool> CompactSetBoolean
			{
				// The Compact setter for all instances takes the receiver and the new bool value.
				[global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("set_Compact", global::System.Reflection.BindingFlags.Instance | global::System.Reflection.BindingFlags.Public)]
				set {
					// typeof(void) followed by typeof(bool) matches the set_Compact signature.
					global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance((System.Delegate)value, typeof(global::ZXing.PDF417.PDF417EncodingOptions), (object)null, "set_Compact", typeof(void), typeof(bool));
				}
			}

			/// <summary>Sets the shim stub for the get_Compaction method.</summary>
			public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.PDF417.PDF417EncodingOptions, global::ZXing.PDF417.Internal.Compaction> CompactionGet
			{
				// The returned Compaction must be of the exact Internal type named in the
				// signature below.
				[global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("get_Compaction", global::System.Reflection.BindingFlags.Instance | global::System.Reflection.BindingFlags.Public)]
				set {
					// The getter detour is registered with no instance, so it applies to every
					// object.
					global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance((System.Delegate)value, typeof(global::ZXing.PDF417.PDF417EncodingOptions), (object)null, "get_Compaction", typeof(global::ZXing.PDF417.Internal.Compaction));
				}
			}

			/// <summary>Sets the shim stub for the set_Compaction method.</summary>
			public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::ZXing.PDF417.PDF417EncodingOptions, global::ZXing.PDF417.Internal.Compaction> CompactionSetCompaction
			{
				// Receives the target object and the Compaction value being assigned.
				[global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("set_Compaction", global::System.Reflection.BindingFlags.Instance | global::System.Reflection.BindingFlags.Public)]
				set {
					// The signature lists void and then Compaction, identifying set_Compaction.
					global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance((System.Delegate)value, typeof(global::ZXing.PDF417.PDF417EncodingOptions), (object)null, "set_Compaction", typeof(void), typeof(global::ZXing.PDF417.Internal.Compaction));
				}
			}

			/// <summary>Sets the shim stub for the get_Dimensions method.</summary>
			public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.PDF417.PDF417EncodingOptions, global::ZXing.PDF417.Internal.Dimensions> DimensionsGet
			{
				// Dimensions is typed from the ZXing.PDF417.Internal namespace. The stub returns
				// that type for any PDF417EncodingOptions object.
				[global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("get_Dimensions", global::System.Reflection.BindingFlags.Instance | global::System.Reflection.BindingFlags.Public)]
				set {
					// The null instance makes this an all-instances detour of get_Dimensions.
					global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance((System.Delegate)value, typeof(global::ZXing.PDF417.PDF417EncodingOptions), (object)null, "get_Dimensions", typeof(global::ZXing.PDF417.Internal.Dimensions));
				}
			}

			/// <summary>Sets the shim stub for the set_Dimensions method.</summary>
			public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::ZXing.PDF417.PDF417EncodingOptions, global::ZXing.PDF417.Internal.Dimensions> DimensionsSetDimensions
			{
				// The setter stub receives the object and the Dimensions value assigned to it.
				[global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("set_Dimensions", global::System.Reflection.BindingFlags.Instance | global::System.Reflection.BindingFlags.Public)]
				set {
					// typeof(void) and typeof(Dimensions) key the lookup to set_Dimensions.
					global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance((System.Delegate)value, typeof(global::ZXing.PDF417.PDF417EncodingOptions), (object)null, "set_Dimensions", typeof(void), typeof(global::ZXing.PDF417.Internal.Dimensions));
				}
			}

			/// <summary>Sets the shim stub for the get_DisableECI method.</summary>
			public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.PDF417.PDF417EncodingOptions, bool> DisableECIGet
			{
				// DisableECI reads as bool. The delegate receives the object being queried.
				[global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("get_DisableECI", global::System.Reflection.BindingFlags.Instance | global::System.Reflection.BindingFlags.Public)]
				set {
					// The registration has no instance, so every object's DisableECI getter is
					// detoured.
					global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance((System.Delegate)value, typeof(global::ZXing.PDF417.PDF417EncodingOptions), (object)null, "get_DisableECI", typeof(bool));
				}
			}

			/// <summary>Sets the shim stub for the set_DisableECI method.</summary>
			public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::ZXing.PDF417.PDF417EncodingOptions, bool> DisableECISetBoolean
			{
				// The setter for DisableECI on all instances.
				[global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("set_DisableECI", global::System.Reflection.BindingFlags.Instance | global::System.Reflection.BindingFlags.Public)]
				set {
					// Void return and one bool parameter match set_DisableECI.
					global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance((System.Delegate)value, typeof(global::ZXing.PDF417.PDF417EncodingOptions), (object)null, "set_DisableECI", typeof(void), typeof(bool));
				}
			}

			/// <summary>Sets the shim stub for the get_ErrorCorrection method.</summary>
			public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.PDF417.PDF417EncodingOptions, global::ZXing.PDF417.Internal.PDF417ErrorCorrectionLevel> ErrorCorrectionGet
			{
				// The stub must return the PDF417ErrorCorrectionLevel type from the Internal
				// namespace.
				[global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("get_ErrorCorrection", global::System.Reflection.BindingFlags.Instance | global::System.Reflection.BindingFlags.Public)]
				set {
					// The return type in the key must equal the property's declared type for
					// get_ErrorCorrection to be found.
					global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance((System.Delegate)value, typeof(global::ZXing.PDF417.PDF417EncodingOptions), (object)null, "get_ErrorCorrection", typeof(global::ZXing.PDF417.Internal.PDF417ErrorCorrectionLevel));
				}
			}

			/// <summary>Sets the shim stub for the set_ErrorCorrection method.</summary>
			public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::ZXing.PDF417.PDF417EncodingOptions, global::ZXing.PDF417.Internal.PDF417ErrorCorrectionLevel> ErrorCorrectionSetPDF417ErrorCorrectionLevel
			{
				// Receives the target object and the error correction level being assigned.
				[global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("set_ErrorCorrection", global::System.Reflection.BindingFlags.Instance | global::System.Reflection.BindingFlags.Public)]
				set {
					// The signature lists void and then PDF417ErrorCorrectionLevel for
					// set_ErrorCorrection.
					global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance((System.Delegate)value, typeof(global::ZXing.PDF417.PDF417EncodingOptions), (object)null, "set_ErrorCorrection", typeof(void), typeof(global::ZXing.PDF417.Internal.PDF417ErrorCorrectionLevel));
				}
			}
		}

		/// <summary>Sets the shim stub for the get_Dimensions method.</summary>
		public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.PDF417.Internal.Dimensions> DimensionsGet
		{
			// These per-instance properties follow the AllInstances class but work like the
			// earlier instance members: they target only the wrapped object.
			[global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("get_Dimensions", global::System.Reflection.BindingFlags.Instance | global::System.Reflection.BindingFlags.Public)]
			set {
				// The receiver-less Func<Dimensions> is uncurried to take the
				// PDF417EncodingOptions first, and base.Instance restricts the detour to that
				// object.
				global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance((System.Delegate)(global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.PDF417.PDF417EncodingOptions,global::ZXing.PDF417.Internal.Dimensions>)value.Uncurrify<global::ZXing.PDF417.PDF417EncodingOptions,global::ZXing.PDF417.Internal.Dimensions>(), typeof(global::ZXing.PDF417.PDF417EncodingOptions), (object)base.Instance, "get_Dimensions", typeof(global::ZXing.PDF417.Internal.Dimensions));
			}
		}

		/// <summary>Sets the shim stub for the set_Dimensions method.</summary>
		public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::ZXing.PDF417.Internal.Dimensions> DimensionsSetDimensions
		{
			// The setter detour for Dimensions on the wrapped object.
			[global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("set_Dimensions", global::System.Reflection.BindingFlags.Instance | global::System.Reflection.BindingFlags.Public)]
			set {
				// The Action<Dimensions> becomes Action<PDF417EncodingOptions, Dimensions>. The
				// signature lists void and then Dimensions.
				global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance((System.Delegate)(global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::ZXing.PDF417.PDF417EncodingOptions,global::ZXing.PDF417.Internal.Dimensions>)value.Uncurrify<global::ZXing.PDF417.PDF417EncodingOptions,global::ZXing.PDF417.Internal.Dimensions>(), typeof(global::ZXing.PDF417.PDF417EncodingOptions), (object)base.Instance, "set_Dimensions", typeof(void), typeof(global::ZXing.PDF417.Internal.Dimensions));
			}
		}

		/// <summary>Sets the shim stub for the get_DisableECI method.</summary>
		public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<bool> DisableECIGet
		{
			// The DisableECI getter for this instance only.
			[global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("get_DisableECI", global::System.Reflection.BindingFlags.Instance | global::System.Reflection.BindingFlags.Public)]
			set {
				// Example: assigning () => true makes DisableECI read true on the wrapped object
				// while other objects keep their real value.
				global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance((System.Delegate)(global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.PDF417.PDF417EncodingOptions,bool>)value.Uncurrify<global::ZXing.PDF417.PDF417EncodingOptions,bool>(), typeof(global::ZXing.PDF417.PDF417EncodingOptions), (object)base.Instance, "get_DisableECI", typeof(bool));
			}
		}

		/// <summary>Sets the shim stub for the set_DisableECI method.</summary>
		public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<bool> DisableECISetBoolean
		{
			// The DisableECI setter for this instance.
			[global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("set_DisableECI", global::System.Reflection.BindingFlags.Instance | global::System.Reflection.BindingFlags.Public)]
			set {
				// The uncurried Action takes the object and the bool. typeof(void) and
				// typeof(bool) select set_DisableECI.
				global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance((System.Delegate)(global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::ZXing.PDF417.PDF417EncodingOptions,bool>)value.Uncurrify<global::ZXing.PDF417.PDF417EncodingOptions,bool>(), typeof(global::ZXing.PDF417.PDF417EncodingOptions), (object)base.Instance, "set_DisableECI", typeof(void), typeof(bool));
			}
		}

		/// <summary>Sets the shim stub for the get_ErrorCorrection method.</summary>
		public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.PDF417.Internal.PDF417ErrorCorrectionLevel> ErrorCorrectionGet
		{
			// The error correction getter for this instance only.
			[global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("get_ErrorCorrection", global::System.Reflection.BindingFlags.Instance | global::System.Reflection.BindingFlags.Public)]
			set {
				// The stub's result must be a PDF417ErrorCorrectionLevel, the return type given in
				// the lookup key.
				global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance((System.Delegate)(global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::ZXing.PDF417.PDF417EncodingOptions,global::ZXing.PDF417.Internal.PDF417ErrorCorrectionLevel>)value.Uncurrify<global::ZXing.PDF417.PDF417EncodingOptions,global::ZXing.PDF417.Internal.PDF417ErrorCorrectionLevel>(), typeof(global::ZXing.PDF417.PDF417EncodingOptions), (object)base.Instance, "get_ErrorCorrection", typeof(global::ZXing.PDF417.Internal.PDF417ErrorCorrectionLevel));
			}
		}

		/// <summary>Sets the shim stub for the set_ErrorCorrection method.</summary>
		public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::ZXing.PDF417.Internal.PDF417ErrorCorrectionLevel> ErrorCorrectionSetPDF417ErrorCorrectionLevel
		{
			// The error correction setter for this instance only.
			[global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("set_ErrorCorrection", global::System.Reflection.BindingFlags.Instance | global::System.Reflection.BindingFlags.Public)]
			set {
				// Uncurried to take the wrapped object and the level. base.Instance keeps other
				// objects on their own behavior.
				global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance((System.Delegate)(global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::ZXing.PDF417.PDF417EncodingOptions,global::ZXing.PDF417.Internal.PDF417ErrorCorrectionLevel>)value.Uncurrify<global::ZXing.PDF417.PDF417EncodingOptions,global::ZXing.PDF417.Internal.PDF417ErrorCorrectionLevel>(), typeof(global::ZXing.PDF417.PDF417EncodingOptions), (object)base.Instance, "set_ErrorCorrection", typeof(void), typeof(global::ZXing.PDF417.Internal.PDF417ErrorCorrectionLevel));
			}
		}
	}
}
