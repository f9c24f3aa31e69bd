using System;
using System.Diagnostics;
using Microsoft.QualityTools.Testing.Fakes;

namespace MySql.Data.MySqlClient.Fakes
{
	/// <summary>
	/// Shim type of MySqlTransaction.
	/// </summary>
	[Microsoft.QualityTools.Testing.Fakes.Shims.ShimClass(typeof(global::MySql.Data.MySqlClient.MySqlTransaction))]
	[DebuggerDisplay("Correção de MySqlTransaction")]
	[DebuggerNonUserCode]
	public class ShimMySqlTransaction : Microsoft.QualityTools.Testing.Fakes.Shims.ShimBase<global::MySql.Data.MySqlClient.MySqlTransaction>
	{
		#region Constructors and behavior
		
		/// <summary>
		/// Constructor of this class.
		/// </summary>
		public ShimMySqlTransaction()
		{
		}
		
		/// <summary>
		/// Instance constructor of this class.
		/// </summary>
		/// <param name="instance">Instance which will be bound to the shim object.</param>
		public ShimMySqlTransaction(global::MySql.Data.MySqlClient.MySqlTransaction instance)
			: base(instance)
		{
		}

		/// <summary>
		/// Makes all members of the shimmed type behave as their original implementation.
		/// </summary>
		public static void BehaveAsCurrent()
		{
			// Type-wide, like Behavior: unshimmed members of every MySqlTransaction run their real
			// code, so Commit and Rollback reach the server.
			Behavior = global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimBehaviors.CurrentProxy;
		}
		
		/// <summary>
		/// Makes all members of the shimmed type throw when they are not shimmed.
		/// </summary>
		public static void BehaveAsNotImplemented()
		{
			// Unshimmed members then throw, so a stray Commit or Rollback fails the test rather
			// than touching a database.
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
				// Attached to the type, not to Instance, so it also reaches transactions that the
				// code under test creates itself.
				global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimBehaviors.AttachToType(typeof(global::MySql.Data.MySqlClient.MySqlTransaction), value);
			}
		}

		/// <summary>
		/// Binds the members of the interface to the shimmed instance, so they are redirected to the given implementation.
		/// </summary>
		/// <param name="target">An implementation of the interface to bind to.</param>
		/// <returns>The shim instance after binding.</returns>
		public global::MySql.Data.MySqlClient.Fakes.ShimMySqlTransaction Bind(global::System.Data.IDbTransaction target)
		{
			// A null target is rejected here and nothing is bound.
			if (target == null)
			{
				throw new global::System.ArgumentNullException("target");
			}
			// Calls to the IDbTransaction members of Instance (Commit, Rollback, Connection,
			// IsolationLevel) go to target from now on.
			global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.Bind<global::MySql.Data.MySqlClient.MySqlTransaction, global::MySql.Data.MySqlClient.Fakes.ShimMySqlTransaction, global::System.Data.IDbTransaction>(this, target);
			// Returns the same shim, so a test can chain both Bind overloads and the setters
			// below.
			return this;
		}
		
		/// <summary>
		/// Binds the members of the interface to the shimmed instance, so they are redirected to the given implementation.
		/// </summary>
		/// <param name="target">An implementation of the interface to bind to.</param>
		/// <returns>The shim instance after binding.</returns>
		public global::MySql.Data.MySqlClient.Fakes.ShimMySqlTransaction Bind(global::System.IDisposable target)
		{
			if (target == null)
			{
				throw new global::System.ArgumentNullException("target");
			}
			// IDisposable only contributes Dispose. Binding it lets a test observe or suppress
			// disposal of the transaction, such as at the end of a using block.
			global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.Bind<global::MySql.Data.MySqlClient.MySqlTransaction, global::MySql.Data.MySqlClient.Fakes.ShimMySqlTransaction, global::System.IDisposable>(this, target);
			return this;
		}

		/// <summary>
		/// Sets the shim method implementation for the method Commit.
		/// </summary>
		public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action Commit
		{
			[global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("Commit", 20)]
			set
			{
				// Replaces Commit on Instance only. An empty delegate turns Commit into a no-op,
				// because the real body no longer runs for that object.
				global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(global::Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<global::MySql.Data.MySqlClient.MySqlTransaction>(value), typeof(global::MySql.Data.MySqlClient.MySqlTransaction), this.Instance, "Commit", typeof(void), new Type[]{});
			}
		}
		
		/// <summary>
		/// Sets the shim method implementation for the get method of property Connection.
		/// </summary>
		public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::MySql.Data.MySqlClient.MySqlConnection> ConnectionGet
		{
			[global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("get_Connection", 20)]
			set
			{
				// Connection and DbConnection are separate members with separate shims. A test
				// that reads the connection through the DbTransaction base type should set both.
				global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(global::Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<global::MySql.Data.MySqlClient.MySqlTransaction, global::MySql.Data.MySqlClient.MySqlConnection>(value), typeof(global::MySql.Data.MySqlClient.MySqlTransaction), this.Instance, "get_Connection", typeof(global::MySql.Data.MySqlClient.MySqlConnection), new Type[]{});
			}
		}
		
		/// <summary>
		/// Sets shim method implementation for the constructor of MySqlTransaction. 
		/// </summary>
		public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::MySql.Data.MySqlClient.MySqlTransaction, global::MySql.Data.MySqlClient.MySqlConnection, global::System.Data.IsolationLevel> ConstructorMySqlConnectionIsolationLevel
		{
			// Non-public members use 36 and pair with SetShimNonPublicInstance below. Changing one
			// without the other means the member is not found.
			[global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod(".ctor", 36)]
			set
			{
				// Static with a null target, so it covers every MySqlTransaction built through
				// this non-public constructor. The Type[] must list MySqlConnection and then
				// IsolationLevel, in the same order as the delegate's parameters after the object
				// being built.
				global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(value, typeof(global::MySql.Data.MySqlClient.MySqlTransaction), null, ".ctor", typeof(void), new Type[]{typeof(global::MySql.Data.MySqlClient.MySqlConnection), typeof(global::System.Data.IsolationLevel)});
			}
		}
		
		/// <summary>
		/// Sets the shim method implementation for the get method of property DbConnection.
		/// </summary>
		public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::System.Data.Common.DbConnection> DbConnectionGet
		{
			[global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("get_DbConnection", 36)]
			set
			{
				// DbConnection is non-public on MySqlTransaction, hence the NonPublic setter and
				// the 36 above.
				global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(global::Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<global::MySql.Data.MySqlClient.MySqlTransaction, global::System.Data.Common.DbConnection>(value), typeof(global::MySql.Data.MySqlClient.MySqlTransaction), this.Instance, "get_DbConnection", typeof(global::System.Data.Common.DbConnection), new Type[]{});
			}
		}
		
		/// <summary>
		/// Sets the shim method implementation for the get method of property IsolationLevel.
		/// </summary>
		public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::System.Data.IsolationLevel> IsolationLevelGet
		{
			[global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("get_IsolationLevel", 20)]
			set
			{
				// Lets a test report any System.Data.IsolationLevel value for Instance, whatever
				// level the transaction was opened with.
				global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(global::Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<global::MySql.Data.MySqlClient.MySqlTransaction, global::System.Data.IsolationLevel>(value), typeof(global::MySql.Data.MySqlClient.MySqlTransaction), this.Instance, "get_IsolationLevel", typeof(global::System.Data.IsolationLevel), new Type[]{});
			}
		}
		
		/// <summary>
		/// Sets the shim method implementation for the method Rollback.
		/// </summary>
		public global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action Rollback
		{
			[global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("Rollback", 20)]
			set
			{
				// Same as Commit: only Instance is affected, and the real rollback does not run.
				global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(global::Microsoft.QualityTools.Testing.Fakes.FakesExtensions.Uncurrify<global::MySql.Data.MySqlClient.MySqlTransaction>(value), typeof(global::MySql.Data.MySqlClient.MySqlTransaction), this.Instance, "Rollback", typeof(void), new Type[]{});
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
			/// Sets the shim method implementation for the method Commit.
			/// </summary>
			public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::MySql.Data.MySqlClient.MySqlTransaction> Commit
			{
				[global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("Commit", 20)]
				set
				{
					// The delegate receives the transaction, so one handler for all instances can
					// still tell them apart.
					global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::MySql.Data.MySqlClient.MySqlTransaction), null, "Commit", typeof(void), new Type[]{});
				}
			}
			
			/// <summary>
			/// Sets the shim method implementation for the get method of property Connection.
			/// </summary>
			public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::MySql.Data.MySqlClient.MySqlTransaction, global::MySql.Data.MySqlClient.MySqlConnection> ConnectionGet
			{
				[global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("get_Connection", 20)]
				set
				{
					global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::MySql.Data.MySqlClient.MySqlTransaction), null, "get_Connection", typeof(global::MySql.Data.MySqlClient.MySqlConnection), new Type[]{});
				}
			}
			
			/// <summary>
			/// Sets the shim method implementation for the get method of property DbConnection.
			/// </summary>
			public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::MySql.Data.MySqlClient.MySqlTransaction, global::System.Data.Common.DbConnection> DbConnectionGet
			{
				[global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("get_DbConnection", 36)]
				set
				{
					// Non-public, like the per-instance DbConnectionGet. It needs the NonPublic
					// setter and 36 to be found.
					global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimNonPublicInstance(value, typeof(global::MySql.Data.MySqlClient.MySqlTransaction), null, "get_DbConnection", typeof(global::System.Data.Common.DbConnection), new Type[]{});
				}
			}
			
			/// <summary>
			/// Sets the shim method implementation for the get method of property IsolationLevel.
			/// </summary>
			public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Func<global::MySql.Data.MySqlClient.MySqlTransaction, global::System.Data.IsolationLevel> IsolationLevelGet
			{
				[global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("get_IsolationLevel", 20)]
				set
				{
					global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::MySql.Data.MySqlClient.MySqlTransaction), null, "get_IsolationLevel", typeof(global::System.Data.IsolationLevel), new Type[]{});
				}
			}
			
			/// <summary>
			/// Sets the shim method implementation for the method Rollback.
			/// </summary>
			public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::MySql.Data.MySqlClient.MySqlTransaction> Rollback
			{
				[global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimMethod("Rollback", 20)]
				set
				{
					// A per-instance Rollback set on a shim above is separate from this one. Keep
					// that in mind when a test sets both.
					global::Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::MySql.Data.MySqlClient.MySqlTransaction), null, "Rollback", typeof(void), new Type[]{});
				}
			}
		}
		#endregion
	}
}
