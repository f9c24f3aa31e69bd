using System;
using System.Diagnostics;
using System.Reflection;
using Microsoft.QualityTools.Testing.Fakes.Shims;
using ZXing.QrCode.Internal;

namespace ZXing.QrCode.Internal.Fakes
{
	/// <summary>
	/// ZXing.QrCode.Internal.FinderPattern Shim Class
	/// </summary>
	[DebuggerNonUserCode]
	[ShimClass(typeof(FinderPattern))]
	[DebuggerDisplay("Shim de FinderPattern")]
	public class ShimFinderPattern : ShimBase<FinderPattern>
	{
		/// <summary>
		/// The shim base supplies the wrapped FinderPattern as Instance. Instance setters below
		/// then affect only that object.
		/// </summary>
		public ShimFinderPattern()
		{

		}

		/// <summary>
		/// Detours only the given FinderPattern. Other finder patterns found during detection keep
		/// their real behaviour.
		/// </summary>
		public ShimFinderPattern(FinderPattern instance) : base(instance)
		{

		}

		/// <summary>
		/// Unshimmed FinderPattern members run their real code on every instance.
		/// </summary>
		public static void BehaveAsCurrent()
		{
			Behavior = ShimBehaviors.CurrentProxy;
		}

		/// <summary>
		/// Unshimmed FinderPattern members throw on every instance, so an unstubbed call stops the
		/// test.
		/// </summary>
		public static void BehaveAsNotImplemented()
		{
			Behavior = ShimBehaviors.NotImplemented;
		}

		public static IShimBehavior Behavior
		{
			set
			{
				// Applies to the whole FinderPattern type, covering all instances at once.
				ShimBehaviors.AttachToType(typeof(FinderPattern), value);
			}
		}

		/// <summary>
		/// Sets the shim for <see cref="ZXing.QrCode.Internal.FinderPattern.FinderPattern(float, float, float)"/>.
		/// </summary>
		/// <returns>The shim object for <see cref="ZXing.QrCode.Internal.FinderPattern.FinderPattern(float, float, float)"/>.</returns>
		public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<FinderPattern, float, float, float> ConstructorSingleSingleSingle
		{
			[ShimMethod(".ctor", BindingFlags.Instance | BindingFlags.NonPublic)]
			set
			{
				// Both constructor overloads are named ".ctor" and differ only in the Type array:
				// three floats here, three floats and an int below. The null instance means every
				// new FinderPattern built through this overload skips the real body.
				ShimRuntime.SetShimNonPublicInstance(value, typeof(FinderPattern),  null, ".ctor", typeof(void), new Type[] { typeof(System.Single), typeof(System.Single), typeof(System.Single) });
			}
		}

		/// <summary>
		/// Sets the shim for <see cref="ZXing.QrCode.Internal.FinderPattern.FinderPattern(float, float, float, int)"/>.
		/// </summary>
		/// <returns>The shim object for <see cref="ZXing.QrCode.Internal.FinderPattern.FinderPattern(float, float, float, int)"/>.</returns>
		public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<FinderPattern, float, float, float, int> ConstructorSingleSingleSingleInt32
		{
			[ShimMethod(".ctor", BindingFlags.Instance | BindingFlags.NonPublic)]
			set
			{
				// The delegate receives the object being constructed first, then the four
				// arguments in declaration order. Fields it does not assign stay at their
				// defaults.
				ShimRuntime.SetShimNonPublicInstance(value, typeof(FinderPattern), null, ".ctor", typeof(void), new Type[] { typeof(System.Single), typeof(System.Single), typeof(System.Single), typeof(System.Int32) });
			}
		}
		/// <summary>
		/// Sets the shim for instance method <see cref="ZXing.QrCode.Internal.FinderPattern.Count.get()"/>.
		/// </summary>
		/// <returns>The shim object for instance method <see cref="ZXing.QrCode.Internal.FinderPattern.Count.get()"/>.</returns>
		public Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<int> CountGet
		{
			// get_Count is non-public while get_EstimatedModuleSize is public. The flags in the
			// attribute and the choice of non-public call must both follow the getter's real
			// accessibility.
			[ShimMethod("get_Count", BindingFlags.Instance | BindingFlags.NonPublic)]
			set
			{
				// Uncurrify drops the receiver from the supplied Func<int>, and passing Instance
				// binds the detour to the wrapped object only.
				ShimRuntime.SetShimNonPublicInstance(Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<FinderPattern, int>(value), typeof(FinderPattern), Instance, "get_Count", typeof(System.Int32), new Type[0]);
			}
		}
		/// <summary>
		/// Sets the shim for instance method <see cref="ZXing.QrCode.Internal.FinderPattern.EstimatedModuleSize.get()"/>.
		/// </summary>
		/// <returns>The shim object for instance method <see cref="ZXing.QrCode.Internal.FinderPattern.EstimatedModuleSize.get()"/>.</returns>
		public Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<float> EstimatedModuleSizeGet
		{
			[ShimMethod("get_EstimatedModuleSize", BindingFlags.Instance | BindingFlags.Public)]
			set
			{
				ShimRuntime.SetShimPublicInstance(Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<FinderPattern, float>(value), typeof(FinderPattern), Instance, "get_EstimatedModuleSize", typeof(System.Single), new Type[0]);
			}
		}

		/// <summary>
		/// Sets the shim for instance method aboutEquals <see cref="ZXing.QrCode.Internal.FinderPattern.aboutEquals(float, float, float)"/>.
		/// </summary>
		/// <returns>The shim object for instance method aboutEquals <see cref="ZXing.QrCode.Internal.FinderPattern.aboutEquals(float, float, float)"/>.</returns>
		public Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<float, float, float, bool> aboutEqualsSingleSingleSingle
		{
			[ShimMethod("aboutEquals", BindingFlags.Instance | BindingFlags.NonPublic)]
			set
			{
				// The uncurried delegate has the receiver, three floats and a bool result, in that
				// order. This matches the Single parameters and the Boolean return passed here.
				ShimRuntime.SetShimNonPublicInstance(Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<FinderPattern, float, float, float, bool>(value), typeof(FinderPattern), Instance, "aboutEquals", typeof(System.Boolean), new Type[] { typeof(System.Single), typeof(System.Single), typeof(System.Single) });
			}
		}

		/// <summary>
		/// Sets the shim for instance method combineEstimate <see cref="ZXing.QrCode.Internal.FinderPattern.combineEstimate(float, float, float)"/>.
		/// </summary>
		/// <returns>The shim object for instance method combineEstimate <see cref="ZXing.QrCode.Internal.FinderPattern.combineEstimate(float, float, float)"/>.</returns>
		public Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<float, float, float, ZXing.QrCode.Internal.FinderPattern> combineEstimateSingleSingleSingle
		{
			[ShimMethod("combineEstimate", BindingFlags.Instance | BindingFlags.NonPublic)]
			set
			{
				// The replacement's FinderPattern result goes straight back to the caller of
				// combineEstimate, and may be a different object from the receiver.
				ShimRuntime.SetShimNonPublicInstance(Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<FinderPattern, float, float, float, FinderPattern>(value), typeof(FinderPattern), Instance, "combineEstimate", typeof(ZXing.QrCode.Internal.FinderPattern), new Type[] { typeof(System.Single), typeof(System.Single), typeof(System.Single) });
			}
		}

		/// <summary>
		/// Defines an allInstances Shim class.
		/// </summary>
		public static class AllInstances
		{
			/// <summary>
			/// Sets the shim for instance method <see cref="ZXing.QrCode.Internal.FinderPattern.Count.get()"/>.
			/// </summary>
			/// <returns>The shim object for instance method <see cref="ZXing.QrCode.Internal.FinderPattern.Count.get()"/>.</returns>
			public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<FinderPattern, int> CountGet
			{
				[ShimMethod("get_Count", BindingFlags.Instance | BindingFlags.NonPublic)]
				set
				{
					// A null instance detours get_Count on every FinderPattern. The delegate
					// receives the receiver as its first argument.
					ShimRuntime.SetShimNonPublicInstance(value, typeof(FinderPattern), null,"get_Count", typeof(System.Int32), new Type[0]);
				}
			}

			/// <summary>
			/// Sets the shim for instance method <see cref="ZXing.QrCode.Internal.FinderPattern.EstimatedModuleSize.get()"/>.
			/// </summary>
			/// <returns>The shim object for instance method <see cref="ZXing.QrCode.Internal.FinderPattern.EstimatedModuleSize.get()"/>.</returns>
			public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<FinderPattern, float> EstimatedModuleSizeGet
			{
				[ShimMethod("get_EstimatedModuleSize", BindingFlags.Instance | BindingFlags.Public)]
				set
				{
					ShimRuntime.SetShimPublicInstance(value, typeof(FinderPattern), null, "get_EstimatedModuleSize", typeof(System.Single), new Type[0]);
				}
			}

			/// <summary>
			/// Sets the shim for instance method aboutEquals <see cref="ZXing.QrCode.Internal.FinderPattern.aboutEquals(float, float, float)"/>.
			/// </summary>
			/// <returns>The shim object for instance method aboutEquals <see cref="ZXing.QrCode.Internal.FinderPattern.aboutEquals(float, float, float)"/>.</returns>
			public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<FinderPattern, float, float, float, bool> aboutEqualsSingleSingleSingle
			{
				[ShimMethod("aboutEquals", BindingFlags.Instance | BindingFlags.NonPublic)]
				set
				{
					// Applies to every FinderPattern. The receiver comes first, followed by the
					// three float arguments.
					ShimRuntime.SetShimNonPublicInstance(value, typeof(FinderPattern), null, "aboutEquals", typeof(System.Boolean), new Type[] { typeof(System.Single), typeof(System.Single), typeof(System.Single) });
				}
			}

			/// <summary>
			/// Sets the shim for instance method combineEstimate <see cref="ZXing.QrCode.Internal.FinderPattern.combineEstimate(float, float, float)"/>.
			/// </summary>
			/// <returns>The shim object for instance method combineEstimate <see cref="ZXing.QrCode.Internal.FinderPattern.combineEstimate(float, float, float)"/>.</returns>
			public static Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<FinderPattern, float, float, float, ZXing.QrCode.Internal.FinderPattern> combineEstimateSingleSingleSingle
			{
				[ShimMethod("combineEstimate", BindingFlags.Instance | BindingFlags.NonPublic)]
				set
				{
					// Applies to every FinderPattern. Whatever FinderPattern the delegate returns
					// replaces the combined estimate for all callers.
					ShimRuntime.SetShimNonPublicInstance(value, typeof(FinderPattern), null, "combineEstimate", typeof(ZXing.QrCode.Internal.FinderPattern), new Type[] { typeof(System.Single), typeof(System.Single), typeof(System.Single) });
				}
			}
		}
	}
}
