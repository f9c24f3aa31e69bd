using System;
using System.Diagnostics;
using Microsoft.QualityTools.Testing.Fakes;

namespace MySql.Data.MySqlClient.Fakes
{
	/// <summary>
	/// Shim type of MySqlScriptEventArgs.
	/// </summary>
	[Microsoft.QualityTools.Testing.Fakes.Shims.ShimClass(typeof(global::MySql.Data.MySqlClient.MySqlScriptEventArgs))]
	[DebuggerDisplay("Correção de MySqlScriptEventArgs")]
	[DebuggerNonUserCode]
	public class ShimMySqlScriptEventArgs : Microsoft.QualityTools.Testing.Fakes.Shims.ShimBase<global::MySql.Data.MySqlClient.MySqlScriptEventArgs>
	{
		#region Constructors and behavior
		
		/// <summary>
		/// Constructor of this class.
		/// </summary>
		public ShimMySqlScriptEventArgs()
		{
		}
		
		/// <summary>
		/// Instance constructor of this class.
		/// </summary>
		/// <param name="instance">Instance which will be bound to the shim object.</param>
		public ShimMySqlScriptEventArgs(global::MySql.Data.MySqlClient.MySqlScriptEventArgs instance)
			: base(instance)
		{
		}

		/// <summary>
		/// Makes all members of the shimmed type behave as their original implementation.
		/// </summary>
		public static void BehaveAsCurrent()
		{
			// Applies to the whole type: any MySqlScriptEventArgs member without a shim runs its
			// real code, on every instance, not only on the object this shim wraps.
			Behavior = global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimBehaviors.CurrentProxy;
		}
		
		/// <summary>
		/// Makes all members of the shimmed type throw when they are not shimmed.
		/// </summary>
		public static void BehaveAsNotImplemented()
		{
			// After this, reading any member that has no shim throws, so a test learns which
			// getters the code under test touches.
			Behavior = global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimBehaviors.NotImplemented;
		}
	
		#endregion
	
		#region Public properties
		
		/// <summary>
		/// Sets the behavior of all members on the shimmed type. 
		/// </summary>
		public static global::Microsoft.QualityTools.Testing.Fakes.Shims.IShimBehavior Behavior
		{
			set
			{
				// There is no getter. The behavior is attached to the type, not to Instance. Like
				// every shim, it only takes effect inside a ShimsContext.
				global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimBehaviors.AttachToType(typeof(global::MySql.Data.MySqlClient.MySqlScriptEventArgs), value);
			}
		}

		/// <summary>
		/// Sets shim method implementation for the constructor of MySqlScriptEventArgs. 
		/// </summary>
		public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::MySql.Data.MySqlClient.MySqlScriptEventArgs> Constructor
		{
			// The number here must agree with the setter below: public members use 20 with
			// SetShimPublicInstance. The name must stay ".ctor".
			[global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod(".ctor", 20)]
			set
			{
				// A null target and an empty parameter list make the delegate replace the
				// parameterless constructor for every new object. The delegate receives that
				// object as its argument.
				global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::MySql.Data.MySqlClient.MySqlScriptEventArgs), null, ".ctor", typeof(void), new Type[]{});
			}
		}
		
		/// <summary>
		/// Sets the shim method implementation for the get method of property Line.
		/// </summary>
		public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<int> LineGet
		{
			[global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("get_Line", 20)]
			set
			{
				// Uncurrify wraps the instance-free Func<int> into one that takes the
				// MySqlScriptEventArgs, to fit the runtime's signature. Passing this.Instance
				// limits the override to the bound object. "get_Line" must match the getter's name
				// exactly, or nothing is redirected.
				global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(global::Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<global::MySql.Data.MySqlClient.MySqlScriptEventArgs, int>(value), typeof(global::MySql.Data.MySqlClient.MySqlScriptEventArgs), this.Instance, "get_Line", typeof(int), new Type[]{});
			}
		}
		
		/// <summary>
		/// Sets the shim method implementation for the get method of property Position.
		/// </summary>
		public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<int> PositionGet
		{
			[global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("get_Position", 20)]
			set
			{
				// Same pattern as LineGet: only the object in Instance reports the replaced
				// Position.
				global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(global::Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<global::MySql.Data.MySqlClient.MySqlScriptEventArgs, int>(value), typeof(global::MySql.Data.MySqlClient.MySqlScriptEventArgs), this.Instance, "get_Position", typeof(int), new Type[]{});
			}
		}
		
		/// <summary>
		/// Sets the shim method implementation for the get method of property StatementText.
		/// </summary>
		public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<string> StatementTextGet
		{
			[global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("get_StatementText", 20)]
			set
			{
				// Whatever the delegate returns, null included, is what the code under test reads
				// as the statement text.
				global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(global::Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<global::MySql.Data.MySqlClient.MySqlScriptEventArgs, string>(value), typeof(global::MySql.Data.MySqlClient.MySqlScriptEventArgs), this.Instance, "get_StatementText", typeof(string), new Type[]{});
			}
		}
		#endregion
		
		#region AllInstances
		/// <summary>
		/// Defines shims that apply to all instances of the shimmed type.
		/// </summary>
		public static class AllInstances
		{
			/// <summary>
			/// Sets the shim method implementation for the get method of property Line.
			/// </summary>
			public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::MySql.Data.MySqlClient.MySqlScriptEventArgs, int> LineGet
			{
				[global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("get_Line", 20)]
				set
				{
					// null in the instance slot makes this apply to every object. The delegate
					// already takes the object as its first argument, so no Uncurrify is needed.
					global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::MySql.Data.MySqlClient.MySqlScriptEventArgs), null, "get_Line", typeof(int), new Type[]{});
				}
			}
			
			/// <summary>
			/// Sets the shim method implementation for the get method of property Position.
			/// </summary>
			public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::MySql.Data.MySqlClient.MySqlScriptEventArgs, int> PositionGet
			{
				[global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("get_Position", 20)]
				set
				{
					global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::MySql.Data.MySqlClient.MySqlScriptEventArgs), null, "get_Position", typeof(int), new Type[]{});
				}
			}
			
			/// <summary>
			/// Sets the shim method implementation for the get method of property StatementText.
			/// </summary>
			public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::MySql.Data.MySqlClient.MySqlScriptEventArgs, string> StatementTextGet
			{
				[global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("get_StatementText", 20)]
				set
				{
					global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::MySql.Data.MySqlClient.MySqlScriptEventArgs), null, "get_StatementText", typeof(string), new Type[]{});
				}
			}
		}
		#endregion
	}
}
