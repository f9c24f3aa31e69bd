/*
 * Redirects calls on MySqlParameterCollection to delegates supplied by a test. Each write-only
 * property hands its delegate to ShimRuntime together with the target method's name, return type
 * and parameter-type array, and that triple selects one overload. The instance properties first
 * reshape the delegate with Uncurrify and register it against this.Instance, so the detour applies
 * only to the collection this shim wraps. The static members, meaning those in AllInstances and
 * ConstructorMySqlCommand, register with a null instance instead, so they cover every collection.
 * The Behavior members set the type-wide fallback for methods with no delegate, and the Bind
 * overloads route one interface of the wrapped instance to another object.
 */
namespace MySql.Data.MySqlClient.Fakes
{
    using System;
    using System.Collections;
    using System.Collections.Generic;
    using System.Data;
    using System.Diagnostics;
    using System.Diagnostics.CodeAnalysis;
    using Microsoft.QualityTools.Testing.Fakes;
    using Microsoft.QualityTools.Testing.Fakes.Shims;
    
    
    /// <summary>Stub do tipo MySql.Data.MySqlClient.MySqlParameterCollection</summary>
    [DebuggerNonUserCode()]
    [DebuggerDisplay("Correção de MySqlParameterCollection")]
    [ShimClass(typeof(global::MySql.Data.MySqlClient.MySqlParameterCollection))]
    public class ShimMySqlParameterCollection : ShimBase<global::MySql.Data.MySqlClient.MySqlParameterCollection>
    {
        
        /// <summary>Inicializa o stub.</summary>
        public ShimMySqlParameterCollection()
        {
        }
        
        /// <summary>Inicializa o shim.</summary>
        public ShimMySqlParameterCollection(global::MySql.Data.MySqlClient.MySqlParameterCollection instance) : 
                base(instance)
        {
        }
        
        /// <summary>Obtém ou define o stub do método Add(MySqlParameter)</summary>
        public FakesDelegates.Func<MySql.Data.MySqlClient.MySqlParameter, MySql.Data.MySqlClient.MySqlParameter> AddMySqlParameter 
        {
            // The attribute names the shimmed method and carries 20. Every registration in this
            // class that calls SetShimPublicInstance pairs with 20, and every
            // SetShimNonPublicInstance one pairs with 36.
            [ShimMethod("Add", 20)]
            set
            {
                // Uncurrify turns the test's delegate, which takes only the parameter, into one
                // whose first argument is the collection. That is the shape SetShimPublicInstance
                // expects alongside this.Instance. The MySqlParameter return type and the
                // one-element type array pick Add(MySqlParameter) out of the several public Add
                // methods registered below.
                ShimRuntime.SetShimPublicInstance(value.Uncurrify<global::MySql.Data.MySqlClient.MySqlParameterCollection, global::MySql.Data.MySqlClient.MySqlParameter, global::MySql.Data.MySqlClient.MySqlParameter>(), typeof(global::MySql.Data.MySqlClient.MySqlParameterCollection), this.Instance, "Add", typeof(global::MySql.Data.MySqlClient.MySqlParameter), new System.Type[] {
                        typeof(global::MySql.Data.MySqlClient.MySqlParameter)});
            }
        }
        
        /// <summary>Obtém ou define o stub do método Add(Object)</summary>
        public FakesDelegates.Func<object, int> AddObject 
        {
            // Shares the method name "Add" with the previous property, so only the signature data
            // in the call below keeps the two detours apart.
            [ShimMethod("Add", 20)]
            set
            {
                // The object parameter type and the int return type are what set this apart from
                // Add(MySqlParameter). Whatever int the delegate returns is what the caller of
                // Add(object) receives.
                ShimRuntime.SetShimPublicInstance(value.Uncurrify<global::MySql.Data.MySqlClient.MySqlParameterCollection, object, int>(), typeof(global::MySql.Data.MySqlClient.MySqlParameterCollection), this.Instance, "Add", typeof(int), new System.Type[] {
                        typeof(object)});
            }
        }
        
        /// <summary>Obtém ou define o stub do método AddRange(Array)</summary>
        public FakesDelegates.Action<System.Array> AddRangeArray 
        {
            // Only a setter exists here, as on every shim property in this class, so a registered
            // delegate cannot be read back through the shim.
            [ShimMethod("AddRange", 20)]
            set
            {
                // The detour is an Action, so typeof(void) is passed as the return type. A call
                // such as AddRange(new[] { p1, p2 }) runs the delegate once and passes it the
                // whole array as given.
                ShimRuntime.SetShimPublicInstance(value.Uncurrify<global::MySql.Data.MySqlClient.MySqlParameterCollection, System.Array>(), typeof(global::MySql.Data.MySqlClient.MySqlParameterCollection), this.Instance, "AddRange", typeof(void), new System.Type[] {
                        typeof(System.Array)});
            }
        }
        
        /// <summary>Obtém ou define o stub do método Add(String, MySqlDbType)</summary>
        public FakesDelegates.Func<string, MySql.Data.MySqlClient.MySqlDbType, MySql.Data.MySqlClient.MySqlParameter> AddStringMySqlDbType 
        {
            // One of the Add overloads that take a name as their first argument. The
            // parameter-type array below is what separates it from the others.
            [ShimMethod("Add", 20)]
            set
            {
                // For a call Add("@id", MySqlDbType.Int32), the argument types string and
                // MySqlDbType and the MySqlParameter return type match this registration.
                // Add(string, object) does not match, so only this delegate runs, and its return
                // value becomes the call's result.
                ShimRuntime.SetShimPublicInstance(value.Uncurrify<global::MySql.Data.MySqlClient.MySqlParameterCollection, string, global::MySql.Data.MySqlClient.MySqlDbType, global::MySql.Data.MySqlClient.MySqlParameter>(), typeof(global::MySql.Data.MySqlClient.MySqlParameterCollection), this.Instance, "Add", typeof(global::MySql.Data.MySqlClient.MySqlParameter), new System.Type[] {
                        typeof(string),
                        typeof(MySql.Data.MySqlClient.MySqlDbType)});
            }
        }
        
        /// <summary>Obtém ou define o stub do método Add(String, MySqlDbType, Int32)</summary>
        public FakesDelegates.Func<string, MySql.Data.MySqlClient.MySqlDbType, int, MySql.Data.MySqlClient.MySqlParameter> AddStringMySqlDbTypeInt32 
        {
            // Adds an int to the previous signature. This overload gets a separate property
            // because the parameter count is part of what ShimRuntime matches.
            [ShimMethod("Add", 20)]
            set
            {
                // The types are listed in the same order as the delegate's type arguments. If the
                // array were reordered, it would describe a different signature from the one the
                // delegate has.
                ShimRuntime.SetShimPublicInstance(value.Uncurrify<global::MySql.Data.MySqlClient.MySqlParameterCollection, string, global::MySql.Data.MySqlClient.MySqlDbType, int, global::MySql.Data.MySqlClient.MySqlParameter>(), typeof(global::MySql.Data.MySqlClient.MySqlParameterCollection), this.Instance, "Add", typeof(global::MySql.Data.MySqlClient.MySqlParameter), new System.Type[] {
                        typeof(string),
                        typeof(MySql.Data.MySqlClient.MySqlDbType),
                        typeof(int)});
            }
        }
        
        /// <summary>Obtém ou define o stub do método Add(String, MySqlDbType, Int32, String)</summary>
        public FakesDelegates.Func<string, MySql.Data.MySqlClient.MySqlDbType, int, string, MySql.Data.MySqlClient.MySqlParameter> AddStringMySqlDbTypeInt32String 
        {
            // The longest Add overload shown: two strings, a MySqlDbType and an int. It still maps
            // to the same method name "Add".
            [ShimMethod("Add", 20)]
            set
            {
                // The four entries must follow the target method's parameter order exactly. Here
                // the two string positions are first and last, so the array string, MySqlDbType,
                // int, string identifies this overload only.
                ShimRuntime.SetShimPublicInstance(value.Uncurrify<global::MySql.Data.MySqlClient.MySqlParameterCollection, string, global::MySql.Data.MySqlClient.MySqlDbType, int, string, global::MySql.Data.MySqlClient.MySqlParameter>(), typeof(global::MySql.Data.MySqlClient.MySqlParameterCollection), this.Instance, "Add", typeof(global::MySql.Data.MySqlClient.MySqlParameter), new System.Type[] {
                        typeof(string),
                        typeof(MySql.Data.MySqlClient.MySqlDbType),
                        typeof(int),
                        typeof(string)});
            }
        }
        
        /// <summary>Obtém ou define o stub do método Add(String, Object)</summary>
        public FakesDelegates.Func<string, object, MySql.Data.MySqlClient.MySqlParameter> AddStringObject 
        {
            // Same parameter list as AddWithValueStringObject below. The two differ only in the
            // method-name string they register.
            [ShimMethod("Add", 20)]
            set
            {
                // The object slot is matched by the declared parameter type, not by what is
                // passed. A call Add("@n", 5) can reach this overload and the detour, where the
                // value arrives boxed as object.
                ShimRuntime.SetShimPublicInstance(value.Uncurrify<global::MySql.Data.MySqlClient.MySqlParameterCollection, string, object, global::MySql.Data.MySqlClient.MySqlParameter>(), typeof(global::MySql.Data.MySqlClient.MySqlParameterCollection), this.Instance, "Add", typeof(global::MySql.Data.MySqlClient.MySqlParameter), new System.Type[] {
                        typeof(string),
                        typeof(object)});
            }
        }
        
        /// <summary>Obtém ou define o stub do método AddWithValue(String, Object)</summary>
        public FakesDelegates.Func<string, object, MySql.Data.MySqlClient.MySqlParameter> AddWithValueStringObject 
        {
            // A separate attribute name, "AddWithValue", keeps this registration apart from
            // Add(string, object) even though both carry string and object.
            [ShimMethod("AddWithValue", 20)]
            set
            {
                // Like the Add detours, this one returns the MySqlParameter the delegate produces.
                // Whatever the delegate hands back is what code calling AddWithValue on the
                // wrapped collection receives.
                ShimRuntime.SetShimPublicInstance(value.Uncurrify<global::MySql.Data.MySqlClient.MySqlParameterCollection, string, object, global::MySql.Data.MySqlClient.MySqlParameter>(), typeof(global::MySql.Data.MySqlClient.MySqlParameterCollection), this.Instance, "AddWithValue", typeof(global::MySql.Data.MySqlClient.MySqlParameter), new System.Type[] {
                        typeof(string),
                        typeof(object)});
            }
        }
        
        /// <summary>Obtém ou define o stub do método AdjustHash(Int32, Boolean)</summary>
        public FakesDelegates.Action<int, bool> AdjustHashInt32Boolean 
        {
            // The first non-public member in this class, marked 36 instead of 20, matching its use
            // of SetShimNonPublicInstance below.
            [ShimMethod("AdjustHash", 36)]
            set
            {
                // SetShimNonPublicInstance lets tests detour AdjustHash, a member that callers
                // outside the collection cannot invoke directly. The int and bool arrive in the
                // order given by the type array.
                ShimRuntime.SetShimNonPublicInstance(value.Uncurrify<global::MySql.Data.MySqlClient.MySqlParameterCollection, int, bool>(), typeof(global::MySql.Data.MySqlClient.MySqlParameterCollection), this.Instance, "AdjustHash", typeof(void), new System.Type[] {
                        typeof(int),
                        typeof(bool)});
            }
        }
        
        /// <summary>Define o comportamento de stub como ShimBehaviors.CurrentBehavior.</summary>
        /// <remarks>Tenha cuidado: definir isso afeta valores de todos os métodos stub desta classe.</remarks>
        public static void BehaveAsCurrent()
        {
            // CurrentProxy is assigned through the Behavior setter. Methods of the type that have
            // no delegate of their own then fall back to the behavior this value names.
            Behavior = Microsoft.QualityTools.Testing.Fakes.Shims.ShimBehaviors.CurrentProxy;
        }
        
        /// <summary>Define o comportamento de stub como ShimBehaviors.NotImplemented.</summary>
        /// <remarks>Tenha cuidado: definir isso afeta valores de todos os métodos stub desta classe.</remarks>
        public static void BehaveAsNotImplemented()
        {
            // Assigns the NotImplemented behavior through the same setter. This class has no way
            // to undo the assignment other than setting Behavior again.
            Behavior = Microsoft.QualityTools.Testing.Fakes.Shims.ShimBehaviors.NotImplemented;
        }
        
        /// <summary>Define o comportamento de stub para <paramref name="value" />.</summary>
        /// <remarks>Tenha cuidado: definir isso afeta valores de todos os métodos stub desta classe.</remarks>
        public static Microsoft.QualityTools.Testing.Fakes.Shims.IShimBehavior Behavior
        {
            // Write-only and static: there is no getter, so the behavior currently attached to the
            // type cannot be queried through this class.
            set
            {
                // The behavior is attached to typeof(MySqlParameterCollection) rather than to
                // this.Instance, so it reaches every collection instance, not just the one a
                // particular shim wraps.
                ShimBehaviors.AttachToType(typeof(global::MySql.Data.MySqlClient.MySqlParameterCollection), value);
            }
        }
        
        /// <summary>Associa o stub a um valor de chamador de método.</summary>
        public ShimMySqlParameterCollection Bind(global::System.Data.IDataParameterCollection target)
        {
            // A null target is rejected with ArgumentNullException("target") before ShimRuntime is
            // touched, so a failed Bind leaves no partial registration from this call.
            if (target == null) throw new global::System.ArgumentNullException("target");
            // The three generic arguments name the shimmed type, this shim type and the interface.
            // The interface argument tells ShimRuntime which set of members to route from the
            // wrapped instance to target.
            ShimRuntime.Bind<global::MySql.Data.MySqlClient.MySqlParameterCollection, ShimMySqlParameterCollection, System.Data.IDataParameterCollection>(this, target);
            // Returns the shim itself so that several Bind calls, one per interface, can be
            // chained on one line.
            return this;
        }
        
        /// <summary>Associa o stub a um valor de chamador de método.</summary>
        public ShimMySqlParameterCollection Bind(global::System.Collections.ICollection target)
        {
            // Same null guard as the IDataParameterCollection overload. A null argument throws
            // before any binding takes place.
            if (target == null) throw new global::System.ArgumentNullException("target");
            // ICollection is the interface type argument here, so the binding covers that
            // interface's members instead of those of IDataParameterCollection.
            ShimRuntime.Bind<global::MySql.Data.MySqlClient.MySqlParameterCollection, ShimMySqlParameterCollection, System.Collections.ICollection>(this, target);
            // Returning this lets a test write, for example,
            // shim.Bind(list).Bind((ICollection)list) when one object supplies several interfaces.
            return this;
        }
        
        /// <summary>Associa o stub a um valor de chamador de método.</summary>
        public ShimMySqlParameterCollection Bind(global::System.Collections.IEnumerable target)
        {
            // Null targets fail fast, here as in each Bind overload.
            if (target == null) throw new global::System.ArgumentNullException("target");
            // Binds through IEnumerable, which is how enumeration of the collection can be pointed
            // at another enumerable object in a test.
            ShimRuntime.Bind<global::MySql.Data.MySqlClient.MySqlParameterCollection, ShimMySqlParameterCollection, System.Collections.IEnumerable>(this, target);
            // Chaining result, identical in shape to the other Bind overloads.
            return this;
        }
        
        /// <summary>Associa o stub a um valor de chamador de método.</summary>
        public ShimMySqlParameterCollection Bind(global::System.Collections.IList target)
        {
            // The IList overload keeps the same ArgumentNullException guard for a missing target.
            if (target == null) throw new global::System.ArgumentNullException("target");
            // IList is passed as the interface type argument, which selects that interface's
            // members for routing to target.
            ShimRuntime.Bind<global::MySql.Data.MySqlClient.MySqlParameterCollection, ShimMySqlParameterCollection, System.Collections.IList>(this, target);
            // The shim is returned unchanged apart from the new binding, ready for further setters
            // or Bind calls.
            return this;
        }
        
        /// <summary>Obtém ou define o stub do método CheckIndex(Int32)</summary>
        public FakesDelegates.Action<int> CheckIndexInt32 
        {
            // Non-public, so it is marked 36 and registered through the non-public entry point.
            [ShimMethod("CheckIndex", 36)]
            set
            {
                // A void detour taking one int. The delegate sees the index exactly as the caller
                // inside the collection passed it; no range is enforced here.
                ShimRuntime.SetShimNonPublicInstance(value.Uncurrify<global::MySql.Data.MySqlClient.MySqlParameterCollection, int>(), typeof(global::MySql.Data.MySqlClient.MySqlParameterCollection), this.Instance, "CheckIndex", typeof(void), new System.Type[] {
                        typeof(int)});
            }
        }
        
        /// <summary>Obtém ou define o stub do método Clear()</summary>
        public FakesDelegates.Action Clear 
        {
            // A parameterless public method; the next line shows how an empty signature is
            // described.
            [ShimMethod("Clear", 20)]
            set
            {
                // new System.Type[0] tells ShimRuntime the target takes no parameters, which is
                // how it matches Clear() and not some overload with arguments.
                ShimRuntime.SetShimPublicInstance(value.Uncurrify<global::MySql.Data.MySqlClient.MySqlParameterCollection>(), typeof(global::MySql.Data.MySqlClient.MySqlParameterCollection), this.Instance, "Clear", typeof(void), new System.Type[0]);
            }
        }
        
        /// <summary>Obtém ou define o stub do método .ctor(MySqlCommand)</summary>
        public static FakesDelegates.Action<MySql.Data.MySqlClient.MySqlParameterCollection, MySql.Data.MySqlClient.MySqlCommand> ConstructorMySqlCommand 
        {
            // Static, because a constructor detour cannot belong to an instance that does not yet
            // exist.
            [ShimMethod(".ctor", 36)]
            set
            {
                // The delegate is passed as-is, without Uncurrify: its first parameter is already
                // the collection being constructed. The instance argument is null, since there is
                // no object to key on until construction runs, and the constructor is reached
                // through the non-public registration with the MySqlCommand parameter type.
                ShimRuntime.SetShimNonPublicInstance(value, typeof(global::MySql.Data.MySqlClient.MySqlParameterCollection), null, ".ctor", typeof(void), new System.Type[] {
                        typeof(MySql.Data.MySqlClient.MySqlCommand)});
            }
        }
        
        /// <summary>Obtém ou define o stub do método Contains(Object)</summary>
        public FakesDelegates.Func<object, bool> ContainsObject 
        {
            // First of two Contains overloads; the parameter type decides which one a detour
            // replaces.
            [ShimMethod("Contains", 20)]
            set
            {
                // Matches Contains(object). A Contains call with a string argument goes to the
                // ContainsString registration below instead of this one.
                ShimRuntime.SetShimPublicInstance(value.Uncurrify<global::MySql.Data.MySqlClient.MySqlParameterCollection, object, bool>(), typeof(global::MySql.Data.MySqlClient.MySqlParameterCollection), this.Instance, "Contains", typeof(bool), new System.Type[] {
                        typeof(object)});
            }
        }
        
        /// <summary>Obtém ou define o stub do método Contains(String)</summary>
        public FakesDelegates.Func<string, bool> ContainsString 
        {
            // The string-keyed Contains overload, registered separately from the object one.
            [ShimMethod("Contains", 20)]
            set
            {
                // The bool the delegate returns is passed straight back to the caller. For
                // example, a delegate n => n == "@id" makes Contains("@id") true and every other
                // name false on this instance.
                ShimRuntime.SetShimPublicInstance(value.Uncurrify<global::MySql.Data.MySqlClient.MySqlParameterCollection, string, bool>(), typeof(global::MySql.Data.MySqlClient.MySqlParameterCollection), this.Instance, "Contains", typeof(bool), new System.Type[] {
                        typeof(string)});
            }
        }
        
        /// <summary>Obtém ou define o stub do método CopyTo(Array, Int32)</summary>
        public FakesDelegates.Action<System.Array, int> CopyToArrayInt32 
        {
            // CopyTo is a two-argument public void method.
            [ShimMethod("CopyTo", 20)]
            set
            {
                // The type array lists the target Array first and the int index second, matching
                // the delegate's argument order.
                ShimRuntime.SetShimPublicInstance(value.Uncurrify<global::MySql.Data.MySqlClient.MySqlParameterCollection, System.Array, int>(), typeof(global::MySql.Data.MySqlClient.MySqlParameterCollection), this.Instance, "CopyTo", typeof(void), new System.Type[] {
                        typeof(System.Array),
                        typeof(int)});
            }
        }
        
        /// <summary>Obtém ou define o stub do método get_Count()</summary>
        public FakesDelegates.Func<int> CountGet 
        {
            // Property getters are shimmed through their accessor method, so the name registered
            // is get_Count rather than Count.
            [ShimMethod("get_Count", 20)]
            set
            {
                // The empty type array and int return describe the getter. A delegate () => 3
                // makes Count report 3 for the wrapped collection whatever it holds.
                ShimRuntime.SetShimPublicInstance(value.Uncurrify<global::MySql.Data.MySqlClient.MySqlParameterCollection, int>(), typeof(global::MySql.Data.MySqlClient.MySqlParameterCollection), this.Instance, "get_Count", typeof(int), new System.Type[0]);
            }
        }
        
        /// <summary>Obtém ou define o stub do método GetEnumerator()</summary>
        public FakesDelegates.Func<System.Collections.IEnumerator> GetEnumerator 
        {
            // The shim property shares the name GetEnumerator with the method it detours; as a
            // write-only property it only takes a delegate.
            [ShimMethod("GetEnumerator", 20)]
            set
            {
                // Takes no parameters and returns the non-generic IEnumerator, so enumeration of
                // this instance through that method uses whatever enumerator the delegate
                // produces.
                ShimRuntime.SetShimPublicInstance(value.Uncurrify<global::MySql.Data.MySqlClient.MySqlParameterCollection, global::System.Collections.IEnumerator>(), typeof(global::MySql.Data.MySqlClient.MySqlParameterCollection), this.Instance, "GetEnumerator", typeof(System.Collections.IEnumerator), new System.Type[0]);
            }
        }
        
        /// <summary>Obtém ou define o stub do método GetParameterFlexible(String, Boolean)</summary>
        public FakesDelegates.Func<string, bool, MySql.Data.MySqlClient.MySqlParameter> GetParameterFlexibleStringBoolean 
        {
            // Non-public lookup by name with a bool flag, registered with 36 like the other
            // non-public members.
            [ShimMethod("GetParameterFlexible", 36)]
            set
            {
                // The delegate receives the name first and the bool second, and must return a
                // MySqlParameter, as the return type passed here states.
                ShimRuntime.SetShimNonPublicInstance(value.Uncurrify<global::MySql.Data.MySqlClient.MySqlParameterCollection, string, bool, global::MySql.Data.MySqlClient.MySqlParameter>(), typeof(global::MySql.Data.MySqlClient.MySqlParameterCollection), this.Instance, "GetParameterFlexible", typeof(global::MySql.Data.MySqlClient.MySqlParameter), new System.Type[] {
                        typeof(string),
                        typeof(bool)});
            }
        }
        
        /// <summary>Obtém ou define o stub do método GetParameter(Int32)</summary>
        public FakesDelegates.Func<int, System.Data.Common.DbParameter> GetParameterInt32 
        {
            // GetParameter is declared with a DbParameter return, so this detour is typed against
            // that base class rather than MySqlParameter.
            [ShimMethod("GetParameter", 36)]
            set
            {
                // Registered with typeof(DbParameter) as the return type. A delegate for this slot
                // must produce a DbParameter, and the int parameter selects the index-based
                // overload.
                ShimRuntime.SetShimNonPublicInstance(value.Uncurrify<global::MySql.Data.MySqlClient.MySqlParameterCollection, int, global::System.Data.Common.DbParameter>(), typeof(global::MySql.Data.MySqlClient.MySqlParameterCollection), this.Instance, "GetParameter", typeof(global::System.Data.Common.DbParameter), new System.Type[] {
                        typeof(int)});
            }
        }
        
        /// <summary>Obtém ou define o stub do método GetParameter(String)</summary>
        public FakesDelegates.Func<string, System.Data.Common.DbParameter> GetParameterString 
        {
            // The name-based twin of GetParameterInt32; only the parameter type differs.
            [ShimMethod("GetParameter", 36)]
            set
            {
                // string instead of int in the type array is what makes ShimRuntime bind this
                // delegate to GetParameter(string).
                ShimRuntime.SetShimNonPublicInstance(value.Uncurrify<global::MySql.Data.MySqlClient.MySqlParameterCollection, string, global::System.Data.Common.DbParameter>(), typeof(global::MySql.Data.MySqlClient.MySqlParameterCollection), this.Instance, "GetParameter", typeof(global::System.Data.Common.DbParameter), new System.Type[] {
                        typeof(string)});
            }
        }
        
        /// <summary>Obtém ou define o stub do método IndexOf(Object)</summary>
        public FakesDelegates.Func<object, int> IndexOfObject 
        {
            // Two IndexOf overloads exist, taking object and string; each has its own property.
            [ShimMethod("IndexOf", 20)]
            set
            {
                // Returns the int the delegate computes. Returning -1 for every argument, for
                // example, makes IndexOf(object) report each value as absent from this instance.
                ShimRuntime.SetShimPublicInstance(value.Uncurrify<global::MySql.Data.MySqlClient.MySqlParameterCollection, object, int>(), typeof(global::MySql.Data.MySqlClient.MySqlParameterCollection), this.Instance, "IndexOf", typeof(int), new System.Type[] {
                        typeof(object)});
            }
        }
        
        /// <summary>Obtém ou define o stub do método IndexOf(String)</summary>
        public FakesDelegates.Func<string, int> IndexOfString 
        {
            // Name-based IndexOf, matched by its string parameter.
            [ShimMethod("IndexOf", 20)]
            set
            {
                // Separate from IndexOf(object), so stubbing one leaves calls to the other running
                // the real method.
                ShimRuntime.SetShimPublicInstance(value.Uncurrify<global::MySql.Data.MySqlClient.MySqlParameterCollection, string, int>(), typeof(global::MySql.Data.MySqlClient.MySqlParameterCollection), this.Instance, "IndexOf", typeof(int), new System.Type[] {
                        typeof(string)});
            }
        }
        
        /// <summary>Obtém ou define o stub do método Insert(Int32, Object)</summary>
        public FakesDelegates.Action<int, object> InsertInt32Object 
        {
            // Public void method taking a position and an item.
            [ShimMethod("Insert", 20)]
            set
            {
                // The int comes first and the object second, in the same order as the delegate's
                // type arguments. A call Insert(0, p) passes 0 and p to the delegate in that
                // order.
                ShimRuntime.SetShimPublicInstance(value.Uncurrify<global::MySql.Data.MySqlClient.MySqlParameterCollection, int, object>(), typeof(global::MySql.Data.MySqlClient.MySqlParameterCollection), this.Instance, "Insert", typeof(void), new System.Type[] {
                        typeof(int),
                        typeof(object)});
            }
        }
        
        /// <summary>Obtém ou define o stub do método InternalAdd(MySqlParameter, Int32)</summary>
        public FakesDelegates.Func<MySql.Data.MySqlClient.MySqlParameter, int, MySql.Data.MySqlClient.MySqlParameter> InternalAddMySqlParameterInt32 
        {
            // Non-public add path that takes a parameter and an int, marked 36.
            [ShimMethod("InternalAdd", 36)]
            set
            {
                // Unlike the void non-public detours, this one returns a MySqlParameter. The
                // delegate's result is what the internal caller gets back.
                ShimRuntime.SetShimNonPublicInstance(value.Uncurrify<global::MySql.Data.MySqlClient.MySqlParameterCollection, global::MySql.Data.MySqlClient.MySqlParameter, int, global::MySql.Data.MySqlClient.MySqlParameter>(), typeof(global::MySql.Data.MySqlClient.MySqlParameterCollection), this.Instance, "InternalAdd", typeof(global::MySql.Data.MySqlClient.MySqlParameter), new System.Type[] {
                        typeof(MySql.Data.MySqlClient.MySqlParameter),
                        typeof(int)});
            }
        }
        
        /// <summary>Obtém ou define o stub do método get_IsFixedSize()</summary>
        public FakesDelegates.Func<bool> IsFixedSizeGet 
        {
            // The IsFixedSize property getter, named by its accessor.
            [ShimMethod("get_IsFixedSize", 20)]
            set
            {
                // No parameters and a bool return. The delegate alone decides what IsFixedSize
                // reports on this instance.
                ShimRuntime.SetShimPublicInstance(value.Uncurrify<global::MySql.Data.MySqlClient.MySqlParameterCollection, bool>(), typeof(global::MySql.Data.MySqlClient.MySqlParameterCollection), this.Instance, "get_IsFixedSize", typeof(bool), new System.Type[0]);
            }
        }
        
        /// <summary>Obtém ou define o stub do método get_IsReadOnly()</summary>
        public FakesDelegates.Func<bool> IsReadOnlyGet 
        {
            // Accessor-level detour for IsReadOnly.
            [ShimMethod("get_IsReadOnly", 20)]
            set
            {
                // Same empty-signature pattern as IsFixedSizeGet. Only the accessor name differs,
                // and that name picks the target.
                ShimRuntime.SetShimPublicInstance(value.Uncurrify<global::MySql.Data.MySqlClient.MySqlParameterCollection, bool>(), typeof(global::MySql.Data.MySqlClient.MySqlParameterCollection), this.Instance, "get_IsReadOnly", typeof(bool), new System.Type[0]);
            }
        }
        
        /// <summary>Obtém ou define o stub do método get_IsSynchronized()</summary>
        public FakesDelegates.Func<bool> IsSynchronizedGet 
        {
            // Accessor-level detour for IsSynchronized.
            [ShimMethod("get_IsSynchronized", 20)]
            set
            {
                // A delegate returning true makes IsSynchronized report true for the wrapped
                // collection; the collection's real state is not consulted.
                ShimRuntime.SetShimPublicInstance(value.Uncurrify<global::MySql.Data.MySqlClient.MySqlParameterCollection, bool>(), typeof(global::MySql.Data.MySqlClient.MySqlParameterCollection), this.Instance, "get_IsSynchronized", typeof(bool), new System.Type[0]);
            }
        }
        
        /// <summary>Obtém ou define o stub do método get_Item(Int32)</summary>
        public FakesDelegates.Func<int, MySql.Data.MySqlClient.MySqlParameter> ItemGetInt32 
        {
            // Indexer getters are registered under the accessor name get_Item. This one is keyed
            // by position.
            [ShimMethod("get_Item", 20)]
            set
            {
                // The int type array selects collection[int]. The delegate returns the
                // MySqlParameter that an indexed read yields.
                ShimRuntime.SetShimPublicInstance(value.Uncurrify<global::MySql.Data.MySqlClient.MySqlParameterCollection, int, global::MySql.Data.MySqlClient.MySqlParameter>(), typeof(global::MySql.Data.MySqlClient.MySqlParameterCollection), this.Instance, "get_Item", typeof(global::MySql.Data.MySqlClient.MySqlParameter), new System.Type[] {
                        typeof(int)});
            }
        }
        
        /// <summary>Obtém ou define o stub do método get_Item(String)</summary>
        public FakesDelegates.Func<string, MySql.Data.MySqlClient.MySqlParameter> ItemGetString 
        {
            // The name-keyed indexer getter; it shares the accessor name get_Item with the int
            // version.
            [ShimMethod("get_Item", 20)]
            set
            {
                // string in place of int picks collection[string], so a read like coll["@id"] runs
                // this delegate with "@id".
                ShimRuntime.SetShimPublicInstance(value.Uncurrify<global::MySql.Data.MySqlClient.MySqlParameterCollection, string, global::MySql.Data.MySqlClient.MySqlParameter>(), typeof(global::MySql.Data.MySqlClient.MySqlParameterCollection), this.Instance, "get_Item", typeof(global::MySql.Data.MySqlClient.MySqlParameter), new System.Type[] {
                        typeof(string)});
            }
        }
        
        /// <summary>Obtém ou define o stub do método set_Item(Int32, MySqlParameter)</summary>
        public FakesDelegates.Action<int, MySql.Data.MySqlClient.MySqlParameter> ItemSetInt32MySqlParameter 
        {
            // Indexer setter keyed by position, registered under set_Item.
            [ShimMethod("set_Item", 20)]
            set
            {
                // An indexer setter is a void method whose last parameter is the assigned value.
                // coll[2] = p therefore reaches the delegate as (2, p).
                ShimRuntime.SetShimPublicInstance(value.Uncurrify<global::MySql.Data.MySqlClient.MySqlParameterCollection, int, global::MySql.Data.MySqlClient.MySqlParameter>(), typeof(global::MySql.Data.MySqlClient.MySqlParameterCollection), this.Instance, "set_Item", typeof(void), new System.Type[] {
                        typeof(int),
                        typeof(MySql.Data.MySqlClient.MySqlParameter)});
            }
        }
        
        /// <summary>Obtém ou define o stub do método set_Item(String, MySqlParameter)</summary>
        public FakesDelegates.Action<string, MySql.Data.MySqlClient.MySqlParameter> ItemSetStringMySqlParameter 
        {
            // Name-keyed indexer setter, separate from the int-keyed one.
            [ShimMethod("set_Item", 20)]
            set
            {
                // For coll["@id"] = p, the delegate receives "@id" and then p, matching the
                // string-then-MySqlParameter order given here.
                ShimRuntime.SetShimPublicInstance(value.Uncurrify<global::MySql.Data.MySqlClient.MySqlParameterCollection, string, global::MySql.Data.MySqlClient.MySqlParameter>(), typeof(global::MySql.Data.MySqlClient.MySqlParameterCollection), this.Instance, "set_Item", typeof(void), new System.Type[] {
                        typeof(string),
                        typeof(MySql.Data.MySqlClient.MySqlParameter)});
            }
        }
        
        /// <summary>Obtém ou define o stub do método ParameterNameChanged(MySqlParameter, String, String)</summary>
        public FakesDelegates.Action<MySql.Data.MySqlClient.MySqlParameter, string, string> ParameterNameChangedMySqlParameterStringString 
        {
            // Non-public method taking a parameter and two strings.
            [ShimMethod("ParameterNameChanged", 36)]
            set
            {
                // The three types must appear in this order, parameter then two strings. The
                // delegate receives its arguments in the same positions.
                ShimRuntime.SetShimNonPublicInstance(value.Uncurrify<global::MySql.Data.MySqlClient.MySqlParameterCollection, global::MySql.Data.MySqlClient.MySqlParameter, string, string>(), typeof(global::MySql.Data.MySqlClient.MySqlParameterCollection), this.Instance, "ParameterNameChanged", typeof(void), new System.Type[] {
                        typeof(MySql.Data.MySqlClient.MySqlParameter),
                        typeof(string),
                        typeof(string)});
            }
        }
        
        /// <summary>Obtém ou define o stub do método RemoveAt(Int32)</summary>
        public FakesDelegates.Action<int> RemoveAtInt32 
        {
            // RemoveAt has an int overload and a string overload; this property covers the int
            // one.
            [ShimMethod("RemoveAt", 20)]
            set
            {
                // Void detour keyed by position. For RemoveAt(0), the delegate runs with 0, and
                // the real removal happens only if the delegate does it.
                ShimRuntime.SetShimPublicInstance(value.Uncurrify<global::MySql.Data.MySqlClient.MySqlParameterCollection, int>(), typeof(global::MySql.Data.MySqlClient.MySqlParameterCollection), this.Instance, "RemoveAt", typeof(void), new System.Type[] {
                        typeof(int)});
            }
        }
        
        /// <summary>Obtém ou define o stub do método RemoveAt(String)</summary>
        public FakesDelegates.Action<string> RemoveAtString 
        {
            // The string-keyed RemoveAt overload.
            [ShimMethod("RemoveAt", 20)]
            set
            {
                // Matched by its string parameter, so the int RemoveAt above stays on its own
                // registration or on the real method.
                ShimRuntime.SetShimPublicInstance(value.Uncurrify<global::MySql.Data.MySqlClient.MySqlParameterCollection, string>(), typeof(global::MySql.Data.MySqlClient.MySqlParameterCollection), this.Instance, "RemoveAt", typeof(void), new System.Type[] {
                        typeof(string)});
            }
        }
        
        /// <summary>Obtém ou define o stub do método Remove(Object)</summary>
        public FakesDelegates.Action<object> RemoveObject 
        {
            // Remove takes the item itself as object.
            [ShimMethod("Remove", 20)]
            set
            {
                // One object parameter and no return value. The delegate decides what removing
                // that item means for this instance.
                ShimRuntime.SetShimPublicInstance(value.Uncurrify<global::MySql.Data.MySqlClient.MySqlParameterCollection, object>(), typeof(global::MySql.Data.MySqlClient.MySqlParameterCollection), this.Instance, "Remove", typeof(void), new System.Type[] {
                        typeof(object)});
            }
        }
        
        /// <summary>Obtém ou define o stub do método SetParameter(Int32, DbParameter)</summary>
        public FakesDelegates.Action<int, System.Data.Common.DbParameter> SetParameterInt32DbParameter 
        {
            // Non-public setter by position that takes a DbParameter, marked 36.
            [ShimMethod("SetParameter", 36)]
            set
            {
                // The second parameter is typed as the DbParameter base class, so the delegate
                // receives a DbParameter and not a MySqlParameter.
                ShimRuntime.SetShimNonPublicInstance(value.Uncurrify<global::MySql.Data.MySqlClient.MySqlParameterCollection, int, global::System.Data.Common.DbParameter>(), typeof(global::MySql.Data.MySqlClient.MySqlParameterCollection), this.Instance, "SetParameter", typeof(void), new System.Type[] {
                        typeof(int),
                        typeof(System.Data.Common.DbParameter)});
            }
        }
        
        /// <summary>Obtém ou define o stub do método SetParameter(String, DbParameter)</summary>
        public FakesDelegates.Action<string, System.Data.Common.DbParameter> SetParameterStringDbParameter 
        {
            // Name-keyed twin of SetParameterInt32DbParameter.
            [ShimMethod("SetParameter", 36)]
            set
            {
                // The string first parameter separates this from the int overload; both are void
                // and registered non-publicly.
                ShimRuntime.SetShimNonPublicInstance(value.Uncurrify<global::MySql.Data.MySqlClient.MySqlParameterCollection, string, global::System.Data.Common.DbParameter>(), typeof(global::MySql.Data.MySqlClient.MySqlParameterCollection), this.Instance, "SetParameter", typeof(void), new System.Type[] {
                        typeof(string),
                        typeof(System.Data.Common.DbParameter)});
            }
        }
        
        /// <summary>Obtém ou define o stub do método get_SyncRoot()</summary>
        public FakesDelegates.Func<object> SyncRootGet 
        {
            // Accessor-level detour for SyncRoot.
            [ShimMethod("get_SyncRoot", 20)]
            set
            {
                // Last of the per-instance registrations. The object the delegate returns becomes
                // SyncRoot for this instance only.
                ShimRuntime.SetShimPublicInstance(value.Uncurrify<global::MySql.Data.MySqlClient.MySqlParameterCollection, object>(), typeof(global::MySql.Data.MySqlClient.MySqlParameterCollection), this.Instance, "get_SyncRoot", typeof(object), new System.Type[0]);
            }
        }
        
        /// <summary>Stubs for all instances of type MySql.Data.MySqlClient.MySqlParameterCollection</summary>
        public static class AllInstances
        {
            /// <summary>Obtém ou define o stub do método Add(MySqlParameter)</summary>
            public static FakesDelegates.Func<MySqlParameterCollection, MySqlParameter, MySqlParameter> AddMySqlParameter 
            {
                // Inside AllInstances, each delegate already takes the MySqlParameterCollection as
                // its first argument. That is why no Uncurrify step appears in this nested class.
                [ShimMethod("Add", 20)]
                set
                {
                    // The instance argument is null, so the detour applies to every
                    // MySqlParameterCollection rather than one wrapped object. The receiving
                    // collection arrives as the delegate's first argument.
                    ShimRuntime.SetShimPublicInstance(value, typeof(global::MySql.Data.MySqlClient.MySqlParameterCollection), null, "Add", typeof(global::MySql.Data.MySqlClient.MySqlParameter), new System.Type[] {
                            typeof(global::MySql.Data.MySqlClient.MySqlParameter)});
                }
            }
            
            /// <summary>Obtém ou define o stub do método Add(Object)</summary>
            public static FakesDelegates.Func<MySqlParameterCollection, object, int> AddObject 
            {
                // Type-wide counterpart of AddObject, with the collection prepended to the
                // delegate's arguments.
                [ShimMethod("Add", 20)]
                set
                {
                    // Same object parameter and int return as the per-instance version. Only the
                    // null instance widens its reach to all collections.
                    ShimRuntime.SetShimPublicInstance(value, typeof(global::MySql.Data.MySqlClient.MySqlParameterCollection), null, "Add", typeof(int), new System.Type[] {
                            typeof(object)});
                }
            }
            
            /// <summary>Obtém ou define o stub do método AddRange(Array)</summary>
            public static FakesDelegates.Action<MySqlParameterCollection, System.Array> AddRangeArray 
            {
                // Every collection's AddRange call goes to this delegate once it is set.
                [ShimMethod("AddRange", 20)]
                set
                {
                    // With the collection as first argument, a single delegate can tell the
                    // instances apart, for example by reference, while covering all of them.
                    ShimRuntime.SetShimPublicInstance(value, typeof(global::MySql.Data.MySqlClient.MySqlParameterCollection), null, "AddRange", typeof(void), new System.Type[] {
                            typeof(System.Array)});
                }
            }
            
            /// <summary>Obtém ou define o stub do método Add(String, MySqlDbType)</summary>
            public static FakesDelegates.Func<MySqlParameterCollection, string, MySqlDbType, MySqlParameter> AddStringMySqlDbType 
            {
                // Type-wide detour for Add(string, MySqlDbType).
                [ShimMethod("Add", 20)]
                set
                {
                    // The signature data matches the per-instance property exactly. Only the null
                    // instance and the delegate shape differ.
                    ShimRuntime.SetShimPublicInstance(value, typeof(global::MySql.Data.MySqlClient.MySqlParameterCollection), null, "Add", typeof(global::MySql.Data.MySqlClient.MySqlParameter), new System.Type[] {
                            typeof(string),
                            typeof(global::MySql.Data.MySqlClient.MySqlDbType)});
                }
            }
            
            /// <summary>Obtém ou define o stub do método Add(String, MySqlDbType, Int32)</summary>
            public static FakesDelegates.Func<MySqlParameterCollection, string, MySqlDbType, int, MySqlParameter> AddStringMySqlDbTypeInt32 
            {
                // Type-wide detour for the three-argument Add.
                [ShimMethod("Add", 20)]
                set
                {
                    // Parameter order string, MySqlDbType, int must hold here too, or the
                    // registration would describe another signature.
                    ShimRuntime.SetShimPublicInstance(value, typeof(global::MySql.Data.MySqlClient.MySqlParameterCollection), null, "Add", typeof(global::MySql.Data.MySqlClient.MySqlParameter), new System.Type[] {
                            typeof(string),
                            typeof(global::MySql.Data.MySqlClient.MySqlDbType),
                            typeof(int)});
                }
            }
            
            /// <summary>Obtém ou define o stub do método Add(String, MySqlDbType, Int32, String)</summary>
            public static FakesDelegates.Func<MySqlParameterCollection, string, MySqlDbType, int, string, MySqlParameter> AddStringMySqlDbTypeInt32String 
            {
                // Type-wide detour for the four-argument Add.
                [ShimMethod("Add", 20)]
                set
                {
                    // The delegate's five inputs are the collection followed by the four listed
                    // types, in this order.
                    ShimRuntime.SetShimPublicInstance(value, typeof(global::MySql.Data.MySqlClient.MySqlParameterCollection), null, "Add", typeof(global::MySql.Data.MySqlClient.MySqlParameter), new System.Type[] {
                            typeof(string),
                            typeof(global::MySql.Data.MySqlClient.MySqlDbType),
                            typeof(int),
                            typeof(string)});
                }
            }
            
            /// <summary>Obtém ou define o stub do método Add(String, Object)</summary>
            public static FakesDelegates.Func<MySqlParameterCollection, string, object, MySqlParameter> AddStringObject 
            {
                // Type-wide Add(string, object), separated from AddWithValue only by the
                // method-name string.
                [ShimMethod("Add", 20)]
                set
                {
                    // A boxed value passed to Add on any collection reaches the delegate as
                    // object, after the collection and the name.
                    ShimRuntime.SetShimPublicInstance(value, typeof(global::MySql.Data.MySqlClient.MySqlParameterCollection), null, "Add", typeof(global::MySql.Data.MySqlClient.MySqlParameter), new System.Type[] {
                            typeof(string),
                            typeof(object)});
                }
            }
            
            /// <summary>Obtém ou define o stub do método AddWithValue(String, Object)</summary>
            public static FakesDelegates.Func<MySqlParameterCollection, string, object, MySqlParameter> AddWithValueStringObject 
            {
                // Type-wide AddWithValue.
                [ShimMethod("AddWithValue", 20)]
                set
                {
                    // Reaches every collection's AddWithValue; the MySqlParameter the delegate
                    // returns is what every such caller receives.
                    ShimRuntime.SetShimPublicInstance(value, typeof(global::MySql.Data.MySqlClient.MySqlParameterCollection), null, "AddWithValue", typeof(global::MySql.Data.MySqlClient.MySqlParameter), new System.Type[] {
                            typeof(string),
                            typeof(object)});
                }
            }
            
            /// <summary>Obtém ou define o stub do método AdjustHash(Int32, Boolean)</summary>
            public static FakesDelegates.Action<MySqlParameterCollection, int, bool> AdjustHashInt32Boolean 
            {
                // Non-public and type-wide, so it carries 36 like its per-instance twin.
                [ShimMethod("AdjustHash", 36)]
                set
                {
                    // Registered through the non-public entry point with a null instance, covering
                    // AdjustHash on every collection.
                    ShimRuntime.SetShimNonPublicInstance(value, typeof(global::MySql.Data.MySqlClient.MySqlParameterCollection), null, "AdjustHash", typeof(void), new System.Type[] {
                            typeof(int),
                            typeof(bool)});
                }
            }
            
            /// <summary>Obtém ou define o stub do método CheckIndex(Int32)</summary>
            public static FakesDelegates.Action<MySqlParameterCollection, int> CheckIndexInt32 
            {
                // Type-wide CheckIndex detour.
                [ShimMethod("CheckIndex", 36)]
                set
                {
                    // Each collection's internal index check runs this delegate, which gets the
                    // collection and the int.
                    ShimRuntime.SetShimNonPublicInstance(value, typeof(global::MySql.Data.MySqlClient.MySqlParameterCollection), null, "CheckIndex", typeof(void), new System.Type[] {
                            typeof(int)});
                }
            }
            
            /// <summary>Obtém ou define o stub do método Clear()</summary>
            public static FakesDelegates.Action<MySqlParameterCollection> Clear 
            {
                // Type-wide Clear, whose delegate takes only the collection.
                [ShimMethod("Clear", 20)]
                set
                {
                    // The empty type array again pins the parameterless Clear. A null instance
                    // spreads the detour to all collections.
                    ShimRuntime.SetShimPublicInstance(value, typeof(global::MySql.Data.MySqlClient.MySqlParameterCollection), null, "Clear", typeof(void), new System.Type[0]);
                }
            }
            
            /// <summary>Obtém ou define o stub do método Contains(Object)</summary>
            public static FakesDelegates.Func<MySqlParameterCollection, object, bool> ContainsObject 
            {
                // Type-wide Contains(object).
                [ShimMethod("Contains", 20)]
                set
                {
                    // The object parameter keeps this apart from ContainsString, just as in the
                    // per-instance pair.
                    ShimRuntime.SetShimPublicInstance(value, typeof(global::MySql.Data.MySqlClient.MySqlParameterCollection), null, "Contains", typeof(bool), new System.Type[] {
                            typeof(object)});
                }
            }
            
            /// <summary>Obtém ou define o stub do método Contains(String)</summary>
            public static FakesDelegates.Func<MySqlParameterCollection, string, bool> ContainsString 
            {
                // Type-wide Contains(string).
                [ShimMethod("Contains", 20)]
                set
                {
                    // The delegate gets the collection and the name and returns the bool every
                    // Contains(string) call on any collection will see.
                    ShimRuntime.SetShimPublicInstance(value, typeof(global::MySql.Data.MySqlClient.MySqlParameterCollection), null, "Contains", typeof(bool), new System.Type[] {
                            typeof(string)});
                }
            }
            
            /// <summary>Obtém ou define o stub do método CopyTo(Array, Int32)</summary>
            public static FakesDelegates.Action<MySqlParameterCollection, System.Array, int> CopyToArrayInt32 
            {
                // Type-wide CopyTo.
                [ShimMethod("CopyTo", 20)]
                set
                {
                    // Array first, int second, after the collection argument the delegate always
                    // receives.
                    ShimRuntime.SetShimPublicInstance(value, typeof(global::MySql.Data.MySqlClient.MySqlParameterCollection), null, "CopyTo", typeof(void), new System.Type[] {
                            typeof(System.Array),
                            typeof(int)});
                }
            }
            
            /// <summary>Obtém ou define o stub do método get_Count()</summary>
            public static FakesDelegates.Func<MySqlParameterCollection, int> CountGet 
            {
                // Type-wide Count getter.
                [ShimMethod("get_Count", 20)]
                set
                {
                    // A delegate c => 0 would make Count report 0 on every collection while it is
                    // registered.
                    ShimRuntime.SetShimPublicInstance(value, typeof(global::MySql.Data.MySqlClient.MySqlParameterCollection), null, "get_Count", typeof(int), new System.Type[0]);
                }
            }
            
            /// <summary>Obtém ou define o stub do método GetEnumerator()</summary>
            public static FakesDelegates.Func<MySqlParameterCollection, System.Collections.IEnumerator> GetEnumerator 
            {
                // Type-wide GetEnumerator.
                [ShimMethod("GetEnumerator", 20)]
                set
                {
                    // Every collection's non-generic enumeration through GetEnumerator uses the
                    // enumerator this delegate returns.
                    ShimRuntime.SetShimPublicInstance(value, typeof(global::MySql.Data.MySqlClient.MySqlParameterCollection), null, "GetEnumerator", typeof(System.Collections.IEnumerator), new System.Type[0]);
                }
            }
            
            /// <summary>Obtém ou define o stub do método GetParameterFlexible(String, Boolean)</summary>
            public static FakesDelegates.Func<MySqlParameterCollection, string, bool, MySqlParameter> GetParameterFlexibleStringBoolean 
            {
                // Type-wide non-public GetParameterFlexible.
                [ShimMethod("GetParameterFlexible", 36)]
                set
                {
                    // The collection, then the string and the bool, are passed to the delegate; a
                    // MySqlParameter must come back.
                    ShimRuntime.SetShimNonPublicInstance(value, typeof(global::MySql.Data.MySqlClient.MySqlParameterCollection), null, "GetParameterFlexible", typeof(global::MySql.Data.MySqlClient.MySqlParameter), new System.Type[] {
                            typeof(string),
                            typeof(bool)});
                }
            }
            
            /// <summary>Obtém ou define o stub do método GetParameter(Int32)</summary>
            public static FakesDelegates.Func<MySqlParameterCollection, int, System.Data.Common.DbParameter> GetParameterInt32 
            {
                // Type-wide GetParameter by index.
                [ShimMethod("GetParameter", 36)]
                set
                {
                    // Typed with DbParameter as its return, like the per-instance version, so the
                    // delegate's result is a DbParameter.
                    ShimRuntime.SetShimNonPublicInstance(value, typeof(global::MySql.Data.MySqlClient.MySqlParameterCollection), null, "GetParameter", typeof(global::System.Data.Common.DbParameter), new System.Type[] {
                            typeof(int)});
                }
            }
            
            /// <summary>Obtém ou define o stub do método GetParameter(String)</summary>
            public static FakesDelegates.Func<MySqlParameterCollection, string, System.Data.Common.DbParameter> GetParameterString 
            {
                // Type-wide GetParameter by name.
                [ShimMethod("GetParameter", 36)]
                set
                {
                    // The string parameter picks this overload. Registering it leaves the int
                    // overload untouched.
                    ShimRuntime.SetShimNonPublicInstance(value, typeof(global::MySql.Data.MySqlClient.MySqlParameterCollection), null, "GetParameter", typeof(global::System.Data.Common.DbParameter), new System.Type[] {
                            typeof(string)});
                }
            }
            
            /// <summary>Obtém ou define o stub do método IndexOf(Object)</summary>
            public static FakesDelegates.Func<MySqlParameterCollection, object, int> IndexOfObject 
            {
                // Type-wide IndexOf(object).
                [ShimMethod("IndexOf", 20)]
                set
                {
                    // The int the delegate returns is what IndexOf(object) yields on any
                    // collection.
                    ShimRuntime.SetShimPublicInstance(value, typeof(global::MySql.Data.MySqlClient.MySqlParameterCollection), null, "IndexOf", typeof(int), new System.Type[] {
                            typeof(object)});
                }
            }
            
            /// <summary>Obtém ou define o stub do método IndexOf(String)</summary>
            public static FakesDelegates.Func<MySqlParameterCollection, string, int> IndexOfString 
            {
                // Type-wide IndexOf(string).
                [ShimMethod("IndexOf", 20)]
                set
                {
                    // Distinct from IndexOf(object) by its string parameter type alone.
                    ShimRuntime.SetShimPublicInstance(value, typeof(global::MySql.Data.MySqlClient.MySqlParameterCollection), null, "IndexOf", typeof(int), new System.Type[] {
                            typeof(string)});
                }
            }
            
            /// <summary>Obtém ou define o stub do método Insert(Int32, Object)</summary>
            public static FakesDelegates.Action<MySqlParameterCollection, int, object> InsertInt32Object 
            {
                // Type-wide Insert.
                [ShimMethod("Insert", 20)]
                set
                {
                    // The delegate receives the collection, then the position, then the item.
                    ShimRuntime.SetShimPublicInstance(value, typeof(global::MySql.Data.MySqlClient.MySqlParameterCollection), null, "Insert", typeof(void), new System.Type[] {
                            typeof(int),
                            typeof(object)});
                }
            }
            
            /// <summary>Obtém ou define o stub do método InternalAdd(MySqlParameter, Int32)</summary>
            public static FakesDelegates.Func<MySqlParameterCollection, MySqlParameter, int, MySqlParameter> InternalAddMySqlParameterInt32 
            {
                // Type-wide non-public InternalAdd.
                [ShimMethod("InternalAdd", 36)]
                set
                {
                    // Registered with its MySqlParameter return type. Each collection's internal
                    // add path receives whatever parameter the delegate returns.
                    ShimRuntime.SetShimNonPublicInstance(value, typeof(global::MySql.Data.MySqlClient.MySqlParameterCollection), null, "InternalAdd", typeof(global::MySql.Data.MySqlClient.MySqlParameter), new System.Type[] {
                            typeof(global::MySql.Data.MySqlClient.MySqlParameter),
                            typeof(int)});
                }
            }
            
            /// <summary>Obtém ou define o stub do método get_IsFixedSize()</summary>
            public static FakesDelegates.Func<MySqlParameterCollection, bool> IsFixedSizeGet 
            {
                // Type-wide IsFixedSize getter.
                [ShimMethod("get_IsFixedSize", 20)]
                set
                {
                    // The empty type array and bool return mirror the per-instance registration,
                    // now with a null instance.
                    ShimRuntime.SetShimPublicInstance(value, typeof(global::MySql.Data.MySqlClient.MySqlParameterCollection), null, "get_IsFixedSize", typeof(bool), new System.Type[0]);
                }
            }
            
            /// <summary>Obtém ou define o stub do método get_IsReadOnly()</summary>
            public static FakesDelegates.Func<MySqlParameterCollection, bool> IsReadOnlyGet 
            {
                // Type-wide IsReadOnly getter.
                [ShimMethod("get_IsReadOnly", 20)]
                set
                {
                    // The bool from the delegate is what IsReadOnly reports for any collection
                    // while the detour is set.
                    ShimRuntime.SetShimPublicInstance(value, typeof(global::MySql.Data.MySqlClient.MySqlParameterCollection), null, "get_IsReadOnly", typeof(bool), new System.Type[0]);
                }
            }
            
            /// <summary>Obtém ou define o stub do método get_IsSynchronized()</summary>
            public static FakesDelegates.Func<MySqlParameterCollection, bool> IsSynchronizedGet 
            {
                // Type-wide IsSynchronized getter.
                [ShimMethod("get_IsSynchronized", 20)]
                set
                {
                    // Same accessor name and signature as the per-instance detour; the null
                    // instance widens it to all collections.
                    ShimRuntime.SetShimPublicInstance(value, typeof(global::MySql.Data.MySqlClient.MySqlParameterCollection), null, "get_IsSynchronized", typeof(bool), new System.Type[0]);
                }
            }
            
            /// <summary>Obtém ou define o stub do método get_Item(Int32)</summary>
            public static FakesDelegates.Func<MySqlParameterCollection, int, MySqlParameter> ItemGetInt32 
            {
                // Type-wide indexer read by position.
                [ShimMethod("get_Item", 20)]
                set
                {
                    // coll[1] on any collection runs the delegate with that collection and 1.
                    ShimRuntime.SetShimPublicInstance(value, typeof(global::MySql.Data.MySqlClient.MySqlParameterCollection), null, "get_Item", typeof(global::MySql.Data.MySqlClient.MySqlParameter), new System.Type[] {
                            typeof(int)});
                }
            }
            
            /// <summary>Obtém ou define o stub do método get_Item(String)</summary>
            public static FakesDelegates.Func<MySqlParameterCollection, string, MySqlParameter> ItemGetString 
            {
                // Type-wide indexer read by name.
                [ShimMethod("get_Item", 20)]
                set
                {
                    // The string type array picks the name-keyed get_Item across all collections.
                    ShimRuntime.SetShimPublicInstance(value, typeof(global::MySql.Data.MySqlClient.MySqlParameterCollection), null, "get_Item", typeof(global::MySql.Data.MySqlClient.MySqlParameter), new System.Type[] {
                            typeof(string)});
                }
            }
            
            /// <summary>Obtém ou define o stub do método set_Item(Int32, MySqlParameter)</summary>
            public static FakesDelegates.Action<MySqlParameterCollection, int, MySqlParameter> ItemSetInt32MySqlParameter 
            {
                // Type-wide indexer write by position.
                [ShimMethod("set_Item", 20)]
                set
                {
                    // The delegate receives the collection, the index and then the assigned
                    // parameter, in that order.
                    ShimRuntime.SetShimPublicInstance(value, typeof(global::MySql.Data.MySqlClient.MySqlParameterCollection), null, "set_Item", typeof(void), new System.Type[] {
                            typeof(int),
                            typeof(global::MySql.Data.MySqlClient.MySqlParameter)});
                }
            }
            
            /// <summary>Obtém ou define o stub do método set_Item(String, MySqlParameter)</summary>
            public static FakesDelegates.Action<MySqlParameterCollection, string, MySqlParameter> ItemSetStringMySqlParameter 
            {
                // Type-wide indexer write by name.
                [ShimMethod("set_Item", 20)]
                set
                {
                    // For coll["@x"] = p on any collection, the delegate runs with coll, "@x" and
                    // p.
                    ShimRuntime.SetShimPublicInstance(value, typeof(global::MySql.Data.MySqlClient.MySqlParameterCollection), null, "set_Item", typeof(void), new System.Type[] {
                            typeof(string),
                            typeof(global::MySql.Data.MySqlClient.MySqlParameter)});
                }
            }
            
            /// <summary>Obtém ou define o stub do método ParameterNameChanged(MySqlParameter, String, String)</summary>
            public static FakesDelegates.Action<MySqlParameterCollection, MySqlParameter, string, string> ParameterNameChangedMySqlParameterStringString 
            {
                // Type-wide non-public ParameterNameChanged.
                [ShimMethod("ParameterNameChanged", 36)]
                set
                {
                    // The parameter and two strings follow the collection argument in the order
                    // listed here.
                    ShimRuntime.SetShimNonPublicInstance(value, typeof(global::MySql.Data.MySqlClient.MySqlParameterCollection), null, "ParameterNameChanged", typeof(void), new System.Type[] {
                            typeof(global::MySql.Data.MySqlClient.MySqlParameter),
                            typeof(string),
                            typeof(string)});
                }
            }
            
            /// <summary>Obtém ou define o stub do método RemoveAt(Int32)</summary>
            public static FakesDelegates.Action<MySqlParameterCollection, int> RemoveAtInt32 
            {
                // Type-wide RemoveAt by position.
                [ShimMethod("RemoveAt", 20)]
                set
                {
                    // The int overload only; RemoveAt(string) has its own registration below.
                    ShimRuntime.SetShimPublicInstance(value, typeof(global::MySql.Data.MySqlClient.MySqlParameterCollection), null, "RemoveAt", typeof(void), new System.Type[] {
                            typeof(int)});
                }
            }
            
            /// <summary>Obtém ou define o stub do método RemoveAt(String)</summary>
            public static FakesDelegates.Action<MySqlParameterCollection, string> RemoveAtString 
            {
                // Type-wide RemoveAt by name.
                [ShimMethod("RemoveAt", 20)]
                set
                {
                    // A string key selects this overload for every collection.
                    ShimRuntime.SetShimPublicInstance(value, typeof(global::MySql.Data.MySqlClient.MySqlParameterCollection), null, "RemoveAt", typeof(void), new System.Type[] {
                            typeof(string)});
                }
            }
            
            /// <summary>Obtém ou define o stub do método Remove(Object)</summary>
            public static FakesDelegates.Action<MySqlParameterCollection, object> RemoveObject 
            {
                // Type-wide Remove.
                [ShimMethod("Remove", 20)]
                set
                {
                    // The item arrives as object after the collection, and nothing is returned.
                    ShimRuntime.SetShimPublicInstance(value, typeof(global::MySql.Data.MySqlClient.MySqlParameterCollection), null, "Remove", typeof(void), new System.Type[] {
                            typeof(object)});
                }
            }
            
            /// <summary>Obtém ou define o stub do método SetParameter(Int32, DbParameter)</summary>
            public static FakesDelegates.Action<MySqlParameterCollection, int, System.Data.Common.DbParameter> SetParameterInt32DbParameter 
            {
                // Type-wide non-public SetParameter by position.
                [ShimMethod("SetParameter", 36)]
                set
                {
                    // The int and then the DbParameter follow the collection, and the detour is
                    // registered as void.
                    ShimRuntime.SetShimNonPublicInstance(value, typeof(global::MySql.Data.MySqlClient.MySqlParameterCollection), null, "SetParameter", typeof(void), new System.Type[] {
                            typeof(int),
                            typeof(System.Data.Common.DbParameter)});
                }
            }
            
            /// <summary>Obtém ou define o stub do método SetParameter(String, DbParameter)</summary>
            public static FakesDelegates.Action<MySqlParameterCollection, string, System.Data.Common.DbParameter> SetParameterStringDbParameter 
            {
                // Type-wide non-public SetParameter by name.
                [ShimMethod("SetParameter", 36)]
                set
                {
                    // The string first parameter separates this from the int-keyed SetParameter
                    // for all collections.
                    ShimRuntime.SetShimNonPublicInstance(value, typeof(global::MySql.Data.MySqlClient.MySqlParameterCollection), null, "SetParameter", typeof(void), new System.Type[] {
                            typeof(string),
                            typeof(System.Data.Common.DbParameter)});
                }
            }
            
            /// <summary>Obtém ou define o stub do método get_SyncRoot()</summary>
            public static FakesDelegates.Func<MySqlParameterCollection, object> SyncRootGet 
            {
                // Type-wide SyncRoot getter.
                [ShimMethod("get_SyncRoot", 20)]
                set
                {
                    // The last type-wide registration: the delegate maps each collection to the
                    // object its SyncRoot will report.
                    ShimRuntime.SetShimPublicInstance(value, typeof(global::MySql.Data.MySqlClient.MySqlParameterCollection), null, "get_SyncRoot", typeof(object), new System.Type[0]);
                }
            }
        }
    }
}
