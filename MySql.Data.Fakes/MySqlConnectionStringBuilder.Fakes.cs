/*
 * Replaces the behavior of MySqlConnectionStringBuilder members with delegates that a test
 * supplies, using the Fakes shim runtime. A ShimMySqlConnectionStringBuilder bound to one builder
 * has setter-only delegate properties. Each setter adapts the delegate with Uncurrify and
 * registers it with ShimRuntime under the member's name, return type and parameter types, for that
 * builder only. Static properties cover the two constructors, the static constructor and the
 * non-public static ConvertTo methods; they pass no instance. The nested AllInstances class
 * registers delegates that take the builder as their first argument, with a null instance.
 * Behavior and the two BehaveAs methods set how members without a delegate act, for the whole
 * type.
 */
namespace MySql.Data.MySqlClient.Fakes
{
    using Microsoft.QualityTools.Testing.Fakes;
    using Microsoft.QualityTools.Testing.Fakes.Shims;
    using System;
    using System.Collections;
    using System.ComponentModel;
    using System.Diagnostics;
    using System.Reflection;
    using System.Text.RegularExpressions;

    /// <summary>
    /// Shim type of MySql.Data.MySqlClient.MySqlConnectionStringBuilder
    /// </summary>
    [DebuggerNonUserCode]
    [DebuggerDisplay("Correção de MySqlConnectionStringBuilder")]
    [ShimClass(typeof(MySqlConnectionStringBuilder))]
    public class ShimMySqlConnectionStringBuilder : ShimBase<MySqlConnectionStringBuilder>
    {
        /// <summary>
        /// Initializes a new shim for the MySqlConnectionStringBuilder type.
        /// </summary>
        public ShimMySqlConnectionStringBuilder()
        {
        }
        
        /// <summary>
        /// Initializes a new shim bound to the specified instance of MySqlConnectionStringBuilder.
        /// </summary>
        /// <param name="instance">Instance where to bind the shim.</param>
        public ShimMySqlConnectionStringBuilder(MySqlConnectionStringBuilder instance) : base(instance) { }
        
        
        /// <summary>
        /// Sets the behavior of the shimmed type.
        /// </summary>
        /// <value>The behavior of the shim.</value>
        public static IShimBehavior Behavior
        {
            // Only a setter exists, so the behavior attached to the type can be assigned here but
            // never read back through this class.
            set
            {
                // AttachToType receives only typeof(MySqlConnectionStringBuilder) and no Instance.
                // Assigning Behavior through any shim object therefore reaches every builder of
                // the type, not only the one this shim is bound to.
                ShimBehaviors.AttachToType(typeof(MySqlConnectionStringBuilder), value);
            }
        }

        /// <summary>
        /// Assigns the "CurrentProxy" behavior to the shimmed type.
        /// </summary>
        public static void BehaveAsCurrent()
        {
            // Goes through the static Behavior setter instead of calling AttachToType itself. Any
            // change to how Behavior attaches a behavior therefore applies here as well.
            Behavior = Microsoft.QualityTools.Testing.Fakes.Shims.ShimBehaviors.CurrentProxy;
        }

        /// <summary>
        /// Assigns the "NotImplemented" behavior to the shimmed type.
        /// </summary>
        public static void BehaveAsNotImplemented()
        {
            // Takes the same type-wide route as BehaveAsCurrent. The only difference is the
            // ShimBehaviors member handed to the Behavior setter.
            Behavior = Microsoft.QualityTools.Testing.Fakes.Shims.ShimBehaviors.NotImplemented;
        }
        
        /// <summary>
        /// Binds the members of the interface to the shim.
        /// </summary>
        /// <param name="target">Interface whose members are bound to the shim.</param>
        /// <returns>This shim.</returns>
        public ShimMySqlConnectionStringBuilder Bind(ICustomTypeDescriptor target)
        {
            // Throws ArgumentNullException naming "target" before ShimRuntime is called, so
            // nothing is registered for a null argument. In C#, a single object that implements
            // both ICustomTypeDescriptor and one of the collection interfaces makes a call
            // ambiguous, because neither interface derives from the other. The caller must cast to
            // choose an overload.
            if (target == null) { throw new ArgumentNullException("target"); }
            // The three type arguments are the shimmed type, this shim type, and the interface
            // whose members are routed to target. The shim passed as this carries the builder
            // instance being bound.
            ShimRuntime.Bind<MySqlConnectionStringBuilder, ShimMySqlConnectionStringBuilder, ICustomTypeDescriptor>(this, target);

            // Returns the same shim, so Bind calls for several interfaces can be chained, e.g.
            // shim.Bind(descriptor).Bind(dictionary).
            return this;
        }

        /// <summary>
        /// Binds the members of the interface to the shim.
        /// </summary>
        /// <param name="target">Interface whose members are bound to the shim.</param>
        /// <returns>This shim.</returns>
        public ShimMySqlConnectionStringBuilder Bind(ICollection target)
        {
            // IDictionary derives from ICollection. A Hashtable argument therefore resolves to the
            // IDictionary overload, not this one, unless it is cast to ICollection first.
            if (target == null) { throw new ArgumentNullException("target"); }
            // The interface type argument here is ICollection, so this registration is keyed by
            // that interface's members, such as Count, CopyTo, IsSynchronized and SyncRoot.
            ShimRuntime.Bind<MySqlConnectionStringBuilder, ShimMySqlConnectionStringBuilder, ICollection>(this, target);

            // Same chaining return as the other Bind overloads, so the order of Bind calls is up
            // to the caller.
            return this;
        }

        /// <summary>
        /// Binds the members of the interface to the shim.
        /// </summary>
        /// <param name="target">Interface whose members are bound to the shim.</param>
        /// <returns>This shim.</returns>
        public ShimMySqlConnectionStringBuilder Bind(IDictionary target)
        {
            // IDictionary is the most derived of the three collection interfaces these overloads
            // accept. For an argument such as a Hashtable, overload resolution picks this method.
            if (target == null) { throw new ArgumentNullException("target"); }
            // Keyed by IDictionary, the interface that carries the indexer, Add, Remove, Contains,
            // Keys and Values. Calls through that interface on the bound builder go to target.
            ShimRuntime.Bind<MySqlConnectionStringBuilder, ShimMySqlConnectionStringBuilder, IDictionary>(this, target);

            // Returning this lets a later Bind for another interface follow in the same
            // expression.
            return this;
        }

        /// <summary>
        /// Binds the members of the interface to the shim.
        /// </summary>
        /// <param name="target">Interface whose members are bound to the shim.</param>
        /// <returns>This shim.</returns>
        public ShimMySqlConnectionStringBuilder Bind(IEnumerable target)
        {
            // IEnumerable is the least specific of these overloads. It is chosen only when the
            // argument's static type offers nothing more derived, for example a plain IEnumerable
            // variable or an iterator result.
            if (target == null) { throw new ArgumentNullException("target"); }
            // Keyed by IEnumerable alone, so this registration concerns GetEnumerator on the bound
            // builder.
            ShimRuntime.Bind<MySqlConnectionStringBuilder, ShimMySqlConnectionStringBuilder, IEnumerable>(this, target);

            // Returns the shim for chaining, like every Bind overload here.
            return this;
        }

        /// <summary>
        /// Sets the shim delegate for get_AllowBatch method.
        /// </summary>
        public FakesDelegates.Func<bool> AllowBatchGet
        {
            // The ShimMethod attribute names get_AllowBatch with public instance flags. It must
            // agree with the name string and with the Public variant of SetShimPublicInstance used
            // below.
            [ShimMethod("get_AllowBatch", BindingFlags.Instance | BindingFlags.Public)]
            set 
            {
                // Uncurrify turns the Func<bool>, which has no receiver, into a delegate that
                // takes the builder first, the shape that SetShimPublicInstance registers. The
                // type list is just typeof(bool), because the getter has no parameters. Example:
                // AllowBatchGet = () => true makes the bound builder report true, while other
                // builders keep their own getter.
                ShimRuntime.SetShimPublicInstance(value.Uncurrify<MySqlConnectionStringBuilder, bool>(), typeof(MySqlConnectionStringBuilder), Instance, "get_AllowBatch", typeof(bool));
            }
        }
        
        /// <summary>
        /// Sets the shim delegate for set_AllowBatch method.
        /// </summary>
        public FakesDelegates.Action<bool> AllowBatchSetBoolean
        {
            // set_AllowBatch is found with public instance flags. Action<bool> mirrors the single
            // bool parameter of the setter.
            [ShimMethod("set_AllowBatch", BindingFlags.Instance | BindingFlags.Public)]
            set 
            {
                // The type list gives the return type first and then the parameters: typeof(void),
                // then typeof(bool). Example: AllowBatchSetBoolean = v => seen = v records what
                // code assigns to AllowBatch on this one builder, in place of the builder's own
                // setter.
                ShimRuntime.SetShimPublicInstance(value.Uncurrify<MySqlConnectionStringBuilder, bool>(), typeof(MySqlConnectionStringBuilder), Instance, "set_AllowBatch", typeof(void), typeof(bool));
            }
        }
        
        /// <summary>
        /// Sets the shim delegate for get_AllowUserVariables method.
        /// </summary>
        public FakesDelegates.Func<bool> AllowUserVariablesGet
        {
            // Public instance getter, named exactly as the property accessor
            // get_AllowUserVariables. A mismatch between this string and the one passed below
            // would name two different members.
            [ShimMethod("get_AllowUserVariables", BindingFlags.Instance | BindingFlags.Public)]
            set 
            {
                // Same shape as AllowBatchGet: bool result, no parameters, registered only for
                // Instance.
                ShimRuntime.SetShimPublicInstance(value.Uncurrify<MySqlConnectionStringBuilder, bool>(), typeof(MySqlConnectionStringBuilder), Instance, "get_AllowUserVariables", typeof(bool));
            }
        }
        
        /// <summary>
        /// Sets the shim delegate for set_AllowUserVariables method.
        /// </summary>
        public FakesDelegates.Action<bool> AllowUserVariablesSetBoolean
        {
            // Public instance setter with a single bool argument, matched by the Action<bool>
            // delegate type.
            [ShimMethod("set_AllowUserVariables", BindingFlags.Instance | BindingFlags.Public)]
            set 
            {
                // typeof(void) followed by typeof(bool) selects the one-argument setter. Passing
                // Instance keeps the replacement on the bound builder only.
                ShimRuntime.SetShimPublicInstance(value.Uncurrify<MySqlConnectionStringBuilder, bool>(), typeof(MySqlConnectionStringBuilder), Instance, "set_AllowUserVariables", typeof(void), typeof(bool));
            }
        }
        
        /// <summary>
        /// Sets the shim delegate for get_AllowZeroDateTime method.
        /// </summary>
        public FakesDelegates.Func<bool> AllowZeroDateTimeGet
        {
            // get_AllowZeroDateTime is marked public and instance, so the Public registration call
            // is used for it.
            [ShimMethod("get_AllowZeroDateTime", BindingFlags.Instance | BindingFlags.Public)]
            set 
            {
                // Example: AllowZeroDateTimeGet = () => false gives false for this builder's
                // AllowZeroDateTime, whatever the builder itself holds.
                ShimRuntime.SetShimPublicInstance(value.Uncurrify<MySqlConnectionStringBuilder, bool>(), typeof(MySqlConnectionStringBuilder), Instance, "get_AllowZeroDateTime", typeof(bool));
            }
        }
        
        /// <summary>
        /// Sets the shim delegate for set_AllowZeroDateTime method.
        /// </summary>
        public FakesDelegates.Action<bool> AllowZeroDateTimeSetBoolean
        {
            // The setter of AllowZeroDateTime, one bool parameter, public instance.
            [ShimMethod("set_AllowZeroDateTime", BindingFlags.Instance | BindingFlags.Public)]
            set 
            {
                // After this registration, assignments to AllowZeroDateTime on the bound builder
                // call the delegate with the assigned bool. The builder's own setter is not
                // reached for that instance.
                ShimRuntime.SetShimPublicInstance(value.Uncurrify<MySqlConnectionStringBuilder, bool>(), typeof(MySqlConnectionStringBuilder), Instance, "set_AllowZeroDateTime", typeof(void), typeof(bool));
            }
        }
        
        /// <summary>
        /// Sets the shim delegate for get_AutoEnlist method.
        /// </summary>
        public FakesDelegates.Func<bool> AutoEnlistGet
        {
            // get_AutoEnlist, public instance, bool result.
            [ShimMethod("get_AutoEnlist", BindingFlags.Instance | BindingFlags.Public)]
            set 
            {
                // Registers the adapted getter for the bound builder; the bool the delegate
                // returns becomes the result of AutoEnlist.
                ShimRuntime.SetShimPublicInstance(value.Uncurrify<MySqlConnectionStringBuilder, bool>(), typeof(MySqlConnectionStringBuilder), Instance, "get_AutoEnlist", typeof(bool));
            }
        }
        
        /// <summary>
        /// Sets the shim delegate for set_AutoEnlist method.
        /// </summary>
        public FakesDelegates.Action<bool> AutoEnlistSetBoolean
        {
            // set_AutoEnlist takes one bool, matching Action<bool>.
            [ShimMethod("set_AutoEnlist", BindingFlags.Instance | BindingFlags.Public)]
            set 
            {
                // The void return and single bool parameter in the type list pick out the setter
                // among members named set_AutoEnlist.
                ShimRuntime.SetShimPublicInstance(value.Uncurrify<MySqlConnectionStringBuilder, bool>(), typeof(MySqlConnectionStringBuilder), Instance, "set_AutoEnlist", typeof(void), typeof(bool));
            }
        }
        
        /// <summary>
        /// Sets the shim delegate for get_BlobAsUTF8ExcludePattern method.
        /// </summary>
        public FakesDelegates.Func<string> BlobAsUTF8ExcludePatternGet
        {
            // get_BlobAsUTF8ExcludePattern is a public instance getter returning string, matched
            // by Func<string>.
            [ShimMethod("get_BlobAsUTF8ExcludePattern", BindingFlags.Instance | BindingFlags.Public)]
            set 
            {
                // Whatever string the delegate returns, including null, is what callers of
                // BlobAsUTF8ExcludePattern receive on the bound builder. The type list is just
                // typeof(string).
                ShimRuntime.SetShimPublicInstance(value.Uncurrify<MySqlConnectionStringBuilder, string>(), typeof(MySqlConnectionStringBuilder), Instance, "get_BlobAsUTF8ExcludePattern", typeof(string));
            }
        }
        
        /// <summary>
        /// Sets the shim delegate for set_BlobAsUTF8ExcludePattern method.
        /// </summary>
        public FakesDelegates.Action<string> BlobAsUTF8ExcludePatternSetString
        {
            // set_BlobAsUTF8ExcludePattern takes one string argument.
            [ShimMethod("set_BlobAsUTF8ExcludePattern", BindingFlags.Instance | BindingFlags.Public)]
            set 
            {
                // typeof(void), typeof(string) selects the string setter. The delegate receives
                // the assigned string as it was passed, including null.
                ShimRuntime.SetShimPublicInstance(value.Uncurrify<MySqlConnectionStringBuilder, string>(), typeof(MySqlConnectionStringBuilder), Instance, "set_BlobAsUTF8ExcludePattern", typeof(void), typeof(string));
            }
        }
        
        /// <summary>
        /// Sets the shim delegate for get_BlobAsUTF8ExcludeRegex method.
        /// </summary>
        public FakesDelegates.Func<Regex> BlobAsUTF8ExcludeRegexGet
        {
            // Marked NonPublic, unlike most getters in this class. The Regex getter is not public
            // on the builder, and no setter shim for it appears in this class.
            [ShimMethod("get_BlobAsUTF8ExcludeRegex", BindingFlags.Instance | BindingFlags.NonPublic)]
            set 
            {
                // The NonPublic flag in the attribute pairs with SetShimNonPublicInstance here.
                // The delegate returns a Regex object for the bound builder in place of the
                // builder's own getter.
                ShimRuntime.SetShimNonPublicInstance(value.Uncurrify<MySqlConnectionStringBuilder, Regex>(), typeof(MySqlConnectionStringBuilder), Instance, "get_BlobAsUTF8ExcludeRegex", typeof(Regex));
            }
        }
        
        /// <summary>
        /// Sets the shim delegate for get_BlobAsUTF8IncludePattern method.
        /// </summary>
        public FakesDelegates.Func<string> BlobAsUTF8IncludePatternGet
        {
            // Public instance getter for the include pattern, the string counterpart of the
            // exclude pattern getter.
            [ShimMethod("get_BlobAsUTF8IncludePattern", BindingFlags.Instance | BindingFlags.Public)]
            set 
            {
                // Registered only for Instance. Example: BlobAsUTF8IncludePatternGet = () => "x"
                // makes this builder report "x" while others are unaffected.
                ShimRuntime.SetShimPublicInstance(value.Uncurrify<MySqlConnectionStringBuilder, string>(), typeof(MySqlConnectionStringBuilder), Instance, "get_BlobAsUTF8IncludePattern", typeof(string));
            }
        }
        
        /// <summary>
        /// Sets the shim delegate for set_BlobAsUTF8IncludePattern method.
        /// </summary>
        public FakesDelegates.Action<string> BlobAsUTF8IncludePatternSetString
        {
            // Public setter with one string parameter.
            [ShimMethod("set_BlobAsUTF8IncludePattern", BindingFlags.Instance | BindingFlags.Public)]
            set 
            {
                // Replaces assignments to BlobAsUTF8IncludePattern on the bound builder. The
                // delegate receives the string being assigned.
                ShimRuntime.SetShimPublicInstance(value.Uncurrify<MySqlConnectionStringBuilder, string>(), typeof(MySqlConnectionStringBuilder), Instance, "set_BlobAsUTF8IncludePattern", typeof(void), typeof(string));
            }
        }
        
        /// <summary>
        /// Sets the shim delegate for get_BlobAsUTF8IncludeRegex method.
        /// </summary>
        public FakesDelegates.Func<Regex> BlobAsUTF8IncludeRegexGet
        {
            // Another NonPublic Regex getter. It must keep the NonPublic flag and the NonPublic
            // registration call together.
            [ShimMethod("get_BlobAsUTF8IncludeRegex", BindingFlags.Instance | BindingFlags.NonPublic)]
            set 
            {
                // Uses SetShimNonPublicInstance with Instance, so only the bound builder's include
                // Regex getter is replaced. Regex is the sole entry in the type list because there
                // are no parameters.
                ShimRuntime.SetShimNonPublicInstance(value.Uncurrify<MySqlConnectionStringBuilder, Regex>(), typeof(MySqlConnectionStringBuilder), Instance, "get_BlobAsUTF8IncludeRegex", typeof(Regex));
            }
        }
        
        /// <summary>
        /// Sets the shim delegate for get_CharacterSet method.
        /// </summary>
        public FakesDelegates.Func<string> CharacterSetGet
        {
            // get_CharacterSet, public instance, string result.
            [ShimMethod("get_CharacterSet", BindingFlags.Instance | BindingFlags.Public)]
            set 
            {
                // The adapted Func<string> becomes the CharacterSet getter for this builder only.
                ShimRuntime.SetShimPublicInstance(value.Uncurrify<MySqlConnectionStringBuilder, string>(), typeof(MySqlConnectionStringBuilder), Instance, "get_CharacterSet", typeof(string));
            }
        }
        
        /// <summary>
        /// Sets the shim delegate for set_CharacterSet method.
        /// </summary>
        public FakesDelegates.Action<string> CharacterSetSetString
        {
            // set_CharacterSet, public instance, one string parameter.
            [ShimMethod("set_CharacterSet", BindingFlags.Instance | BindingFlags.Public)]
            set 
            {
                // The delegate sees each string assigned to CharacterSet on the bound builder.
                ShimRuntime.SetShimPublicInstance(value.Uncurrify<MySqlConnectionStringBuilder, string>(), typeof(MySqlConnectionStringBuilder), Instance, "set_CharacterSet", typeof(void), typeof(string));
            }
        }
        
        /// <summary>
        /// Sets the shim delegate for Clear method.
        /// </summary>
        public FakesDelegates.Action Clear
        {
            // Clear is an ordinary public method, not a property accessor, so the name carries no
            // get_ or set_ prefix.
            [ShimMethod("Clear", BindingFlags.Instance | BindingFlags.Public)]
            set 
            {
                // The single type argument to Uncurrify is the receiver, because Clear has neither
                // parameters nor a result, and the type list is only typeof(void). Example: Clear
                // = () => { } turns Clear on the bound builder into a no-op, so its existing keys
                // remain afterwards.
                ShimRuntime.SetShimPublicInstance(value.Uncurrify<MySqlConnectionStringBuilder>(), typeof(MySqlConnectionStringBuilder), Instance, "Clear", typeof(void));
            }
        }
        
        /// <summary>
        /// Sets the shim delegate for get_ConnectionLifeTime method.
        /// </summary>
        public FakesDelegates.Func<uint> ConnectionLifeTimeGet
        {
            // get_ConnectionLifeTime returns uint, so the delegate is Func<uint>.
            [ShimMethod("get_ConnectionLifeTime", BindingFlags.Instance | BindingFlags.Public)]
            set 
            {
                // The delegate's uint result is what callers see, in the range 0 to 4294967295.
                // Uncurrify is given uint as its result type argument.
                ShimRuntime.SetShimPublicInstance(value.Uncurrify<MySqlConnectionStringBuilder, uint>(), typeof(MySqlConnectionStringBuilder), Instance, "get_ConnectionLifeTime", typeof(uint));
            }
        }
        
        /// <summary>
        /// Sets the shim delegate for set_ConnectionLifeTime method.
        /// </summary>
        public FakesDelegates.Action<uint> ConnectionLifeTimeSetUInt32
        {
            // set_ConnectionLifeTime takes one uint.
            [ShimMethod("set_ConnectionLifeTime", BindingFlags.Instance | BindingFlags.Public)]
            set 
            {
                // The parameter type typeof(uint) must match exactly. A setter taking int would be
                // a different member and would not match this type list.
                ShimRuntime.SetShimPublicInstance(value.Uncurrify<MySqlConnectionStringBuilder, uint>(), typeof(MySqlConnectionStringBuilder), Instance, "set_ConnectionLifeTime", typeof(void), typeof(uint));
            }
        }
        
        /// <summary>
        /// Sets the shim delegate for get_ConnectionProtocol method.
        /// </summary>
        public FakesDelegates.Func<MySqlConnectionProtocol> ConnectionProtocolGet
        {
            // get_ConnectionProtocol returns the MySqlConnectionProtocol enum.
            [ShimMethod("get_ConnectionProtocol", BindingFlags.Instance | BindingFlags.Public)]
            set 
            {
                // The enum type is both the Uncurrify result argument and the single entry in the
                // type list. Any value of that enum, including an undefined numeric one cast to
                // it, can be returned.
                ShimRuntime.SetShimPublicInstance(value.Uncurrify<MySqlConnectionStringBuilder, MySqlConnectionProtocol>(), typeof(MySqlConnectionStringBuilder), Instance, "get_ConnectionProtocol", typeof(MySqlConnectionProtocol));
            }
        }
        
        /// <summary>
        /// Sets the shim delegate for set_ConnectionProtocol method.
        /// </summary>
        public FakesDelegates.Action<MySqlConnectionProtocol> ConnectionProtocolSetMySqlConnectionProtocol
        {
            // Setter for ConnectionProtocol, one MySqlConnectionProtocol parameter.
            [ShimMethod("set_ConnectionProtocol", BindingFlags.Instance | BindingFlags.Public)]
            set 
            {
                // The delegate receives the enum value assigned on the bound builder; void return,
                // one enum parameter.
                ShimRuntime.SetShimPublicInstance(value.Uncurrify<MySqlConnectionStringBuilder, MySqlConnectionProtocol>(), typeof(MySqlConnectionStringBuilder), Instance, "set_ConnectionProtocol", typeof(void), typeof(MySqlConnectionProtocol));
            }
        }
        
        /// <summary>
        /// Sets the shim delegate for get_ConnectionReset method.
        /// </summary>
        public FakesDelegates.Func<bool> ConnectionResetGet
        {
            // get_ConnectionReset, public instance, bool result.
            [ShimMethod("get_ConnectionReset", BindingFlags.Instance | BindingFlags.Public)]
            set 
            {
                // Replaces the ConnectionReset getter for Instance only.
                ShimRuntime.SetShimPublicInstance(value.Uncurrify<MySqlConnectionStringBuilder, bool>(), typeof(MySqlConnectionStringBuilder), Instance, "get_ConnectionReset", typeof(bool));
            }
        }
        
        /// <summary>
        /// Sets the shim delegate for set_ConnectionReset method.
        /// </summary>
        public FakesDelegates.Action<bool> ConnectionResetSetBoolean
        {
            // set_ConnectionReset, public instance, one bool.
            [ShimMethod("set_ConnectionReset", BindingFlags.Instance | BindingFlags.Public)]
            set 
            {
                // The void-plus-bool type list identifies the setter; the delegate receives each
                // assigned bool.
                ShimRuntime.SetShimPublicInstance(value.Uncurrify<MySqlConnectionStringBuilder, bool>(), typeof(MySqlConnectionStringBuilder), Instance, "set_ConnectionReset", typeof(void), typeof(bool));
            }
        }
        
        /// <summary>
        /// Sets the shim delegate for get_ConnectionTimeout method.
        /// </summary>
        public FakesDelegates.Func<uint> ConnectionTimeoutGet
        {
            // get_ConnectionTimeout returns uint.
            [ShimMethod("get_ConnectionTimeout", BindingFlags.Instance | BindingFlags.Public)]
            set 
            {
                // Example: ConnectionTimeoutGet = () => 5u makes ConnectionTimeout on the bound
                // builder return 5, while a second builder created in the same test still uses its
                // own getter.
                ShimRuntime.SetShimPublicInstance(value.Uncurrify<MySqlConnectionStringBuilder, uint>(), typeof(MySqlConnectionStringBuilder), Instance, "get_ConnectionTimeout", typeof(uint));
            }
        }
        
        /// <summary>
        /// Sets the shim delegate for set_ConnectionTimeout method.
        /// </summary>
        public FakesDelegates.Action<uint> ConnectionTimeoutSetUInt32
        {
            // set_ConnectionTimeout takes a uint.
            [ShimMethod("set_ConnectionTimeout", BindingFlags.Instance | BindingFlags.Public)]
            set 
            {
                // The delegate receives each uint assigned to ConnectionTimeout on this builder.
                ShimRuntime.SetShimPublicInstance(value.Uncurrify<MySqlConnectionStringBuilder, uint>(), typeof(MySqlConnectionStringBuilder), Instance, "set_ConnectionTimeout", typeof(void), typeof(uint));
            }
        }
        
        /// <summary>
        /// Sets the shim delegate for .ctor method.
        /// </summary>
        public static FakesDelegates.Action<MySqlConnectionStringBuilder> Constructor
        {
            // Static, because no builder exists yet when a constructor shim is registered. The
            // attribute still says Instance, since constructors are instance members.
            [ShimMethod(".ctor", BindingFlags.Instance | BindingFlags.Public)]
            set 
            {
                // Passes the delegate without Uncurrify, because
                // Action<MySqlConnectionStringBuilder> already takes the new object first. The
                // null instance applies the registration to every construction, and typeof(void)
                // alone selects the parameterless constructor.
                ShimRuntime.SetShimPublicInstance(value, typeof(MySqlConnectionStringBuilder), null, ".ctor", typeof(void));
            }
        }
        
        /// <summary>
        /// Sets the shim delegate for .ctor method.
        /// </summary>
        public static FakesDelegates.Action<MySqlConnectionStringBuilder, string> ConstructorString
        {
            // Shares the name .ctor with the parameterless constructor; only the type list below
            // tells them apart.
            [ShimMethod(".ctor", BindingFlags.Instance | BindingFlags.Public)]
            set 
            {
                // The extra typeof(string) picks the constructor with one string argument. The
                // delegate receives the new builder and that string, for every construction
                // through this overload.
                ShimRuntime.SetShimPublicInstance(value, typeof(MySqlConnectionStringBuilder), null, ".ctor", typeof(void), typeof(string));
            }
        }
        
        /// <summary>
        /// Sets the shim delegate for ConvertToBool method.
        /// </summary>
        public static FakesDelegates.Func<object, bool> ConvertToBoolObject
        {
            // ConvertToBool is a non-public static method, so the flags are Static and NonPublic.
            [ShimMethod("ConvertToBool", BindingFlags.Static | BindingFlags.NonPublic)]
            set 
            {
                // SetShimNonPublicStatic takes no instance argument, and the delegate has no
                // receiver, so no Uncurrify is needed. The type list is bool return, object
                // parameter. Example: ConvertToBoolObject = o => false makes every call return
                // false whatever object is passed.
                ShimRuntime.SetShimNonPublicStatic(value, typeof(MySqlConnectionStringBuilder), "ConvertToBool", typeof(bool), typeof(object));
            }
        }
        
        /// <summary>
        /// Sets the shim delegate for ConvertToDriverType method.
        /// </summary>
        public static FakesDelegates.Func<object, MySqlDriverType> ConvertToDriverTypeObject
        {
            // Non-public static ConvertToDriverType taking object.
            [ShimMethod("ConvertToDriverType", BindingFlags.Static | BindingFlags.NonPublic)]
            set 
            {
                // Registered for the whole type. The delegate maps the incoming object to a
                // MySqlDriverType, and its result replaces the method's own.
                ShimRuntime.SetShimNonPublicStatic(value, typeof(MySqlConnectionStringBuilder), "ConvertToDriverType", typeof(MySqlDriverType), typeof(object));
            }
        }
        
        /// <summary>
        /// Sets the shim delegate for ConvertToProtocol method.
        /// </summary>
        public static FakesDelegates.Func<object, MySqlConnectionProtocol> ConvertToProtocolObject
        {
            // Non-public static ConvertToProtocol, object in, MySqlConnectionProtocol out.
            [ShimMethod("ConvertToProtocol", BindingFlags.Static | BindingFlags.NonPublic)]
            set 
            {
                // Same registration form as the other ConvertTo shims: type first, then name,
                // return type and the single object parameter.
                ShimRuntime.SetShimNonPublicStatic(value, typeof(MySqlConnectionStringBuilder), "ConvertToProtocol", typeof(MySqlConnectionProtocol), typeof(object));
            }
        }
        
        /// <summary>
        /// Sets the shim delegate for ConvertToUInt method.
        /// </summary>
        public static FakesDelegates.Func<object, uint> ConvertToUIntObject
        {
            // Non-public static ConvertToUInt, object in, uint out.
            [ShimMethod("ConvertToUInt", BindingFlags.Static | BindingFlags.NonPublic)]
            set 
            {
                // The delegate's uint is returned to every caller of ConvertToUInt while the shim
                // is in place, because no instance narrows the registration.
                ShimRuntime.SetShimNonPublicStatic(value, typeof(MySqlConnectionStringBuilder), "ConvertToUInt", typeof(uint), typeof(object));
            }
        }
        
        /// <summary>
        /// Sets the shim delegate for get_ConvertZeroDateTime method.
        /// </summary>
        public FakesDelegates.Func<bool> ConvertZeroDateTimeGet
        {
            // get_ConvertZeroDateTime, public instance, bool.
            [ShimMethod("get_ConvertZeroDateTime", BindingFlags.Instance | BindingFlags.Public)]
            set 
            {
                // Adapted with Uncurrify and scoped to Instance, like the other bool getters.
                ShimRuntime.SetShimPublicInstance(value.Uncurrify<MySqlConnectionStringBuilder, bool>(), typeof(MySqlConnectionStringBuilder), Instance, "get_ConvertZeroDateTime", typeof(bool));
            }
        }
        
        /// <summary>
        /// Sets the shim delegate for set_ConvertZeroDateTime method.
        /// </summary>
        public FakesDelegates.Action<bool> ConvertZeroDateTimeSetBoolean
        {
            // set_ConvertZeroDateTime, one bool argument.
            [ShimMethod("set_ConvertZeroDateTime", BindingFlags.Instance | BindingFlags.Public)]
            set 
            {
                // The delegate receives the bool assigned to ConvertZeroDateTime on the bound
                // builder.
                ShimRuntime.SetShimPublicInstance(value.Uncurrify<MySqlConnectionStringBuilder, bool>(), typeof(MySqlConnectionStringBuilder), Instance, "set_ConvertZeroDateTime", typeof(void), typeof(bool));
            }
        }
        
        /// <summary>
        /// Sets the shim delegate for get_Database method.
        /// </summary>
        public FakesDelegates.Func<string> DatabaseGet
        {
            // get_Database returns string.
            [ShimMethod("get_Database", BindingFlags.Instance | BindingFlags.Public)]
            set 
            {
                // Example: DatabaseGet = () => "test" makes Database on the bound builder read
                // "test"; the type list is just typeof(string).
                ShimRuntime.SetShimPublicInstance(value.Uncurrify<MySqlConnectionStringBuilder, string>(), typeof(MySqlConnectionStringBuilder), Instance, "get_Database", typeof(string));
            }
        }
        
        /// <summary>
        /// Sets the shim delegate for set_Database method.
        /// </summary>
        public FakesDelegates.Action<string> DatabaseSetString
        {
            // set_Database takes one string.
            [ShimMethod("set_Database", BindingFlags.Instance | BindingFlags.Public)]
            set 
            {
                // Each string assigned to Database on this builder is passed to the delegate
                // instead of the builder's own setter.
                ShimRuntime.SetShimPublicInstance(value.Uncurrify<MySqlConnectionStringBuilder, string>(), typeof(MySqlConnectionStringBuilder), Instance, "set_Database", typeof(void), typeof(string));
            }
        }
        
        /// <summary>
        /// Sets the shim delegate for get_DefaultCommandTimeout method.
        /// </summary>
        public FakesDelegates.Func<uint> DefaultCommandTimeoutGet
        {
            // get_DefaultCommandTimeout returns uint.
            [ShimMethod("get_DefaultCommandTimeout", BindingFlags.Instance | BindingFlags.Public)]
            set 
            {
                // Scoped to Instance; the delegate's uint becomes DefaultCommandTimeout for this
                // builder.
                ShimRuntime.SetShimPublicInstance(value.Uncurrify<MySqlConnectionStringBuilder, uint>(), typeof(MySqlConnectionStringBuilder), Instance, "get_DefaultCommandTimeout", typeof(uint));
            }
        }
        
        /// <summary>
        /// Sets the shim delegate for set_DefaultCommandTimeout method.
        /// </summary>
        public FakesDelegates.Action<uint> DefaultCommandTimeoutSetUInt32
        {
            // set_DefaultCommandTimeout takes a uint.
            [ShimMethod("set_DefaultCommandTimeout", BindingFlags.Instance | BindingFlags.Public)]
            set 
            {
                // typeof(void), typeof(uint) identifies the setter; the delegate receives the
                // assigned value.
                ShimRuntime.SetShimPublicInstance(value.Uncurrify<MySqlConnectionStringBuilder, uint>(), typeof(MySqlConnectionStringBuilder), Instance, "set_DefaultCommandTimeout", typeof(void), typeof(uint));
            }
        }
        
        /// <summary>
        /// Sets the shim delegate for get_DriverType method.
        /// </summary>
        public FakesDelegates.Func<MySqlDriverType> DriverTypeGet
        {
            // get_DriverType returns the MySqlDriverType enum.
            [ShimMethod("get_DriverType", BindingFlags.Instance | BindingFlags.Public)]
            set 
            {
                // The enum appears as both the Uncurrify result argument and the return entry of
                // the type list; they must stay the same type.
                ShimRuntime.SetShimPublicInstance(value.Uncurrify<MySqlConnectionStringBuilder, MySqlDriverType>(), typeof(MySqlConnectionStringBuilder), Instance, "get_DriverType", typeof(MySqlDriverType));
            }
        }
        
        /// <summary>
        /// Sets the shim delegate for set_DriverType method.
        /// </summary>
        public FakesDelegates.Action<MySqlDriverType> DriverTypeSetMySqlDriverType
        {
            // set_DriverType takes one MySqlDriverType.
            [ShimMethod("set_DriverType", BindingFlags.Instance | BindingFlags.Public)]
            set 
            {
                // The delegate receives each MySqlDriverType assigned on the bound builder.
                ShimRuntime.SetShimPublicInstance(value.Uncurrify<MySqlConnectionStringBuilder, MySqlDriverType>(), typeof(MySqlConnectionStringBuilder), Instance, "set_DriverType", typeof(void), typeof(MySqlDriverType));
            }
        }
        
        /// <summary>
        /// Sets the shim delegate for GetConnectionString method.
        /// </summary>
        public FakesDelegates.Func<bool, string> GetConnectionStringBoolean
        {
            // GetConnectionString is a public method with one bool parameter and a string result,
            // so the delegate is Func<bool, string>.
            [ShimMethod("GetConnectionString", BindingFlags.Instance | BindingFlags.Public)]
            set 
            {
                // Uncurrify gets three type arguments here: receiver, bool parameter, string
                // result. The type list puts the result first, typeof(string), then typeof(bool).
                // Example: GetConnectionStringBoolean = flag => flag ? "A" : "B" returns "A" for
                // GetConnectionString(true) on this builder and "B" for false.
                ShimRuntime.SetShimPublicInstance(value.Uncurrify<MySqlConnectionStringBuilder, bool, string>(), typeof(MySqlConnectionStringBuilder), Instance, "GetConnectionString", typeof(string), typeof(bool));
            }
        }
        
        /// <summary>
        /// Sets the shim delegate for GetProperties method.
        /// </summary>
        public FakesDelegates.Action<Hashtable> GetPropertiesHashtable
        {
            // GetProperties is non-public and takes a Hashtable, returning nothing.
            [ShimMethod("GetProperties", BindingFlags.Instance | BindingFlags.NonPublic)]
            set 
            {
                // The NonPublic registration mirrors the attribute. The delegate receives the
                // Hashtable the caller passes and can fill or inspect it, since nothing is
                // returned.
                ShimRuntime.SetShimNonPublicInstance(value.Uncurrify<MySqlConnectionStringBuilder, Hashtable>(), typeof(MySqlConnectionStringBuilder), Instance, "GetProperties", typeof(void), typeof(Hashtable));
            }
        }
        
        /// <summary>
        /// Sets the shim delegate for get_IgnorePrepare method.
        /// </summary>
        public FakesDelegates.Func<bool> IgnorePrepareGet
        {
            // get_IgnorePrepare, public instance, bool.
            [ShimMethod("get_IgnorePrepare", BindingFlags.Instance | BindingFlags.Public)]
            set 
            {
                // Replaces the IgnorePrepare getter on the bound builder only.
                ShimRuntime.SetShimPublicInstance(value.Uncurrify<MySqlConnectionStringBuilder, bool>(), typeof(MySqlConnectionStringBuilder), Instance, "get_IgnorePrepare", typeof(bool));
            }
        }
        
        /// <summary>
        /// Sets the shim delegate for set_IgnorePrepare method.
        /// </summary>
        public FakesDelegates.Action<bool> IgnorePrepareSetBoolean
        {
            // set_IgnorePrepare, one bool.
            [ShimMethod("set_IgnorePrepare", BindingFlags.Instance | BindingFlags.Public)]
            set 
            {
                // The delegate is called with each bool assigned to IgnorePrepare on this builder.
                ShimRuntime.SetShimPublicInstance(value.Uncurrify<MySqlConnectionStringBuilder, bool>(), typeof(MySqlConnectionStringBuilder), Instance, "set_IgnorePrepare", typeof(void), typeof(bool));
            }
        }
        
        /// <summary>
        /// Sets the shim delegate for get_InteractiveSession method.
        /// </summary>
        public FakesDelegates.Func<bool> InteractiveSessionGet
        {
            // get_InteractiveSession, public instance, bool.
            [ShimMethod("get_InteractiveSession", BindingFlags.Instance | BindingFlags.Public)]
            set 
            {
                // Same registration form as the other bool getters; only the member name differs.
                ShimRuntime.SetShimPublicInstance(value.Uncurrify<MySqlConnectionStringBuilder, bool>(), typeof(MySqlConnectionStringBuilder), Instance, "get_InteractiveSession", typeof(bool));
            }
        }
        
        /// <summary>
        /// Sets the shim delegate for set_InteractiveSession method.
        /// </summary>
        public FakesDelegates.Action<bool> InteractiveSessionSetBoolean
        {
            // set_InteractiveSession, one bool.
            [ShimMethod("set_InteractiveSession", BindingFlags.Instance | BindingFlags.Public)]
            set 
            {
                // The void-and-bool type list selects the setter for InteractiveSession.
                ShimRuntime.SetShimPublicInstance(value.Uncurrify<MySqlConnectionStringBuilder, bool>(), typeof(MySqlConnectionStringBuilder), Instance, "set_InteractiveSession", typeof(void), typeof(bool));
            }
        }
        
        /// <summary>
        /// Sets the shim delegate for get_Item method.
        /// </summary>
        public FakesDelegates.Func<string, object> ItemGetString
        {
            // get_Item is the indexer getter: a string key in, an object value out.
            [ShimMethod("get_Item", BindingFlags.Instance | BindingFlags.Public)]
            set 
            {
                // The type list is typeof(object) for the result, then typeof(string) for the key,
                // which selects the indexer overload keyed by string. Example: ItemGetString = key
                // => key == "a" ? (object)1 : null makes builder["a"] return 1 and every other key
                // return null on the bound builder.
                ShimRuntime.SetShimPublicInstance(value.Uncurrify<MySqlConnectionStringBuilder, string, object>(), typeof(MySqlConnectionStringBuilder), Instance, "get_Item", typeof(object), typeof(string));
            }
        }
        
        /// <summary>
        /// Sets the shim delegate for set_Item method.
        /// </summary>
        public FakesDelegates.Action<string, object> ItemSetStringObject
        {
            // set_Item is the indexer setter, taking the key and the value.
            [ShimMethod("set_Item", BindingFlags.Instance | BindingFlags.Public)]
            set 
            {
                // Two parameter types follow typeof(void): string for the key, then object for the
                // value, in the order of the delegate's arguments.
                ShimRuntime.SetShimPublicInstance(value.Uncurrify<MySqlConnectionStringBuilder, string, object>(), typeof(MySqlConnectionStringBuilder), Instance, "set_Item", typeof(void), typeof(string), typeof(object));
            }
        }
        
        /// <summary>
        /// Sets the shim delegate for get_Logging method.
        /// </summary>
        public FakesDelegates.Func<bool> LoggingGet
        {
            // get_Logging, public instance, bool.
            [ShimMethod("get_Logging", BindingFlags.Instance | BindingFlags.Public)]
            set 
            {
                // Only the bound builder's Logging getter is replaced.
                ShimRuntime.SetShimPublicInstance(value.Uncurrify<MySqlConnectionStringBuilder, bool>(), typeof(MySqlConnectionStringBuilder), Instance, "get_Logging", typeof(bool));
            }
        }
        
        /// <summary>
        /// Sets the shim delegate for set_Logging method.
        /// </summary>
        public FakesDelegates.Action<bool> LoggingSetBoolean
        {
            // set_Logging, one bool.
            [ShimMethod("set_Logging", BindingFlags.Instance | BindingFlags.Public)]
            set 
            {
                // The delegate receives each bool assigned to Logging on this builder.
                ShimRuntime.SetShimPublicInstance(value.Uncurrify<MySqlConnectionStringBuilder, bool>(), typeof(MySqlConnectionStringBuilder), Instance, "set_Logging", typeof(void), typeof(bool));
            }
        }
        
        /// <summary>
        /// Sets the shim delegate for get_MaximumPoolSize method.
        /// </summary>
        public FakesDelegates.Func<uint> MaximumPoolSizeGet
        {
            // get_MaximumPoolSize returns uint.
            [ShimMethod("get_MaximumPoolSize", BindingFlags.Instance | BindingFlags.Public)]
            set 
            {
                // The delegate's uint becomes MaximumPoolSize for Instance. It is not checked
                // against MinimumPoolSize here, because each getter is shimmed on its own.
                ShimRuntime.SetShimPublicInstance(value.Uncurrify<MySqlConnectionStringBuilder, uint>(), typeof(MySqlConnectionStringBuilder), Instance, "get_MaximumPoolSize", typeof(uint));
            }
        }
        
        /// <summary>
        /// Sets the shim delegate for set_MaximumPoolSize method.
        /// </summary>
        public FakesDelegates.Action<uint> MaximumPoolSizeSetUInt32
        {
            // set_MaximumPoolSize takes a uint.
            [ShimMethod("set_MaximumPoolSize", BindingFlags.Instance | BindingFlags.Public)]
            set 
            {
                // Assignments to MaximumPoolSize on the bound builder go to the delegate with the
                // assigned value.
                ShimRuntime.SetShimPublicInstance(value.Uncurrify<MySqlConnectionStringBuilder, uint>(), typeof(MySqlConnectionStringBuilder), Instance, "set_MaximumPoolSize", typeof(void), typeof(uint));
            }
        }
        
        /// <summary>
        /// Sets the shim delegate for get_MinimumPoolSize method.
        /// </summary>
        public FakesDelegates.Func<uint> MinimumPoolSizeGet
        {
            // get_MinimumPoolSize returns uint.
            [ShimMethod("get_MinimumPoolSize", BindingFlags.Instance | BindingFlags.Public)]
            set 
            {
                // Independent of the MaximumPoolSize shim; a test can make the minimum exceed the
                // maximum, and nothing in this class stops it.
                ShimRuntime.SetShimPublicInstance(value.Uncurrify<MySqlConnectionStringBuilder, uint>(), typeof(MySqlConnectionStringBuilder), Instance, "get_MinimumPoolSize", typeof(uint));
            }
        }
        
        /// <summary>
        /// Sets the shim delegate for set_MinimumPoolSize method.
        /// </summary>
        public FakesDelegates.Action<uint> MinimumPoolSizeSetUInt32
        {
            // set_MinimumPoolSize takes a uint.
            [ShimMethod("set_MinimumPoolSize", BindingFlags.Instance | BindingFlags.Public)]
            set 
            {
                // typeof(void), typeof(uint) selects the setter; the delegate receives each
                // assigned value.
                ShimRuntime.SetShimPublicInstance(value.Uncurrify<MySqlConnectionStringBuilder, uint>(), typeof(MySqlConnectionStringBuilder), Instance, "set_MinimumPoolSize", typeof(void), typeof(uint));
            }
        }
        
        /// <summary>
        /// Sets the shim delegate for get_Password method.
        /// </summary>
        public FakesDelegates.Func<string> PasswordGet
        {
            // get_Password returns string.
            [ShimMethod("get_Password", BindingFlags.Instance | BindingFlags.Public)]
            set 
            {
                // Registered for Instance; the delegate's string, which may be null, is what
                // Password returns on this builder.
                ShimRuntime.SetShimPublicInstance(value.Uncurrify<MySqlConnectionStringBuilder, string>(), typeof(MySqlConnectionStringBuilder), Instance, "get_Password", typeof(string));
            }
        }
        
        /// <summary>
        /// Sets the shim delegate for set_Password method.
        /// </summary>
        public FakesDelegates.Action<string> PasswordSetString
        {
            // set_Password takes one string.
            [ShimMethod("set_Password", BindingFlags.Instance | BindingFlags.Public)]
            set 
            {
                // The delegate receives each string assigned to Password on the bound builder.
                ShimRuntime.SetShimPublicInstance(value.Uncurrify<MySqlConnectionStringBuilder, string>(), typeof(MySqlConnectionStringBuilder), Instance, "set_Password", typeof(void), typeof(string));
            }
        }
        
        /// <summary>
        /// Sets the shim delegate for get_PersistSecurityInfo method.
        /// </summary>
        public FakesDelegates.Func<bool> PersistSecurityInfoGet
        {
            // get_PersistSecurityInfo, public instance, bool.
            [ShimMethod("get_PersistSecurityInfo", BindingFlags.Instance | BindingFlags.Public)]
            set 
            {
                // Replaces the PersistSecurityInfo getter for this builder only.
                ShimRuntime.SetShimPublicInstance(value.Uncurrify<MySqlConnectionStringBuilder, bool>(), typeof(MySqlConnectionStringBuilder), Instance, "get_PersistSecurityInfo", typeof(bool));
            }
        }
        
        /// <summary>
        /// Sets the shim delegate for set_PersistSecurityInfo method.
        /// </summary>
        public FakesDelegates.Action<bool> PersistSecurityInfoSetBoolean
        {
            // set_PersistSecurityInfo, one bool.
            [ShimMethod("set_PersistSecurityInfo", BindingFlags.Instance | BindingFlags.Public)]
            set 
            {
                // The delegate is called with the assigned bool in place of the builder's own
                // setter.
                ShimRuntime.SetShimPublicInstance(value.Uncurrify<MySqlConnectionStringBuilder, bool>(), typeof(MySqlConnectionStringBuilder), Instance, "set_PersistSecurityInfo", typeof(void), typeof(bool));
            }
        }
        
        /// <summary>
        /// Sets the shim delegate for get_PipeName method.
        /// </summary>
        public FakesDelegates.Func<string> PipeNameGet
        {
            // get_PipeName returns string.
            [ShimMethod("get_PipeName", BindingFlags.Instance | BindingFlags.Public)]
            set 
            {
                // Same string-getter form as Database and Server; only the member name differs.
                ShimRuntime.SetShimPublicInstance(value.Uncurrify<MySqlConnectionStringBuilder, string>(), typeof(MySqlConnectionStringBuilder), Instance, "get_PipeName", typeof(string));
            }
        }
        
        /// <summary>
        /// Sets the shim delegate for set_PipeName method.
        /// </summary>
        public FakesDelegates.Action<string> PipeNameSetString
        {
            // set_PipeName takes one string.
            [ShimMethod("set_PipeName", BindingFlags.Instance | BindingFlags.Public)]
            set 
            {
                // Each string assigned to PipeName on this builder goes to the delegate.
                ShimRuntime.SetShimPublicInstance(value.Uncurrify<MySqlConnectionStringBuilder, string>(), typeof(MySqlConnectionStringBuilder), Instance, "set_PipeName", typeof(void), typeof(string));
            }
        }
        
        /// <summary>
        /// Sets the shim delegate for get_Pooling method.
        /// </summary>
        public FakesDelegates.Func<bool> PoolingGet
        {
            // get_Pooling, public instance, bool.
            [ShimMethod("get_Pooling", BindingFlags.Instance | BindingFlags.Public)]
            set 
            {
                // Example: PoolingGet = () => false makes Pooling read false on the bound builder
                // only.
                ShimRuntime.SetShimPublicInstance(value.Uncurrify<MySqlConnectionStringBuilder, bool>(), typeof(MySqlConnectionStringBuilder), Instance, "get_Pooling", typeof(bool));
            }
        }
        
        /// <summary>
        /// Sets the shim delegate for set_Pooling method.
        /// </summary>
        public FakesDelegates.Action<bool> PoolingSetBoolean
        {
            // set_Pooling, one bool.
            [ShimMethod("set_Pooling", BindingFlags.Instance | BindingFlags.Public)]
            set 
            {
                // The delegate receives the bool assigned to Pooling.
                ShimRuntime.SetShimPublicInstance(value.Uncurrify<MySqlConnectionStringBuilder, bool>(), typeof(MySqlConnectionStringBuilder), Instance, "set_Pooling", typeof(void), typeof(bool));
            }
        }
        
        /// <summary>
        /// Sets the shim delegate for get_Port method.
        /// </summary>
        public FakesDelegates.Func<uint> PortGet
        {
            // get_Port returns uint.
            [ShimMethod("get_Port", BindingFlags.Instance | BindingFlags.Public)]
            set 
            {
                // Example: PortGet = () => 3307u makes Port return 3307 for this builder. The full
                // uint range is accepted, since nothing here checks the value.
                ShimRuntime.SetShimPublicInstance(value.Uncurrify<MySqlConnectionStringBuilder, uint>(), typeof(MySqlConnectionStringBuilder), Instance, "get_Port", typeof(uint));
            }
        }
        
        /// <summary>
        /// Sets the shim delegate for set_Port method.
        /// </summary>
        public FakesDelegates.Action<uint> PortSetUInt32
        {
            // set_Port takes a uint.
            [ShimMethod("set_Port", BindingFlags.Instance | BindingFlags.Public)]
            set 
            {
                // The delegate receives each uint assigned to Port on the bound builder.
                ShimRuntime.SetShimPublicInstance(value.Uncurrify<MySqlConnectionStringBuilder, uint>(), typeof(MySqlConnectionStringBuilder), Instance, "set_Port", typeof(void), typeof(uint));
            }
        }
        
        /// <summary>
        /// Sets the shim delegate for get_ProcedureCacheSize method.
        /// </summary>
        public FakesDelegates.Func<uint> ProcedureCacheSizeGet
        {
            // get_ProcedureCacheSize returns uint.
            [ShimMethod("get_ProcedureCacheSize", BindingFlags.Instance | BindingFlags.Public)]
            set 
            {
                // Registered for Instance with a uint result and no parameters.
                ShimRuntime.SetShimPublicInstance(value.Uncurrify<MySqlConnectionStringBuilder, uint>(), typeof(MySqlConnectionStringBuilder), Instance, "get_ProcedureCacheSize", typeof(uint));
            }
        }
        
        /// <summary>
        /// Sets the shim delegate for set_ProcedureCacheSize method.
        /// </summary>
        public FakesDelegates.Action<uint> ProcedureCacheSizeSetUInt32
        {
            // set_ProcedureCacheSize takes a uint.
            [ShimMethod("set_ProcedureCacheSize", BindingFlags.Instance | BindingFlags.Public)]
            set 
            {
                // Assignments to ProcedureCacheSize on this builder are passed to the delegate.
                ShimRuntime.SetShimPublicInstance(value.Uncurrify<MySqlConnectionStringBuilder, uint>(), typeof(MySqlConnectionStringBuilder), Instance, "set_ProcedureCacheSize", typeof(void), typeof(uint));
            }
        }
        
        /// <summary>
        /// Sets the shim delegate for Remove method.
        /// </summary>
        public FakesDelegates.Func<string, bool> RemoveString
        {
            // Remove is a public method taking a string key and returning bool.
            [ShimMethod("Remove", BindingFlags.Instance | BindingFlags.Public)]
            set 
            {
                // The result type typeof(bool) comes before the parameter typeof(string). Example:
                // RemoveString = key => true makes Remove report success for any key on this
                // builder, whether or not the key is present.
                ShimRuntime.SetShimPublicInstance(value.Uncurrify<MySqlConnectionStringBuilder, string, bool>(), typeof(MySqlConnectionStringBuilder), Instance, "Remove", typeof(bool), typeof(string));
            }
        }
        
        /// <summary>
        /// Sets the shim delegate for get_RespectBinaryFlags method.
        /// </summary>
        public FakesDelegates.Func<bool> RespectBinaryFlagsGet
        {
            // get_RespectBinaryFlags, public instance, bool.
            [ShimMethod("get_RespectBinaryFlags", BindingFlags.Instance | BindingFlags.Public)]
            set 
            {
                // Replaces the RespectBinaryFlags getter for the bound builder.
                ShimRuntime.SetShimPublicInstance(value.Uncurrify<MySqlConnectionStringBuilder, bool>(), typeof(MySqlConnectionStringBuilder), Instance, "get_RespectBinaryFlags", typeof(bool));
            }
        }
        
        /// <summary>
        /// Sets the shim delegate for set_RespectBinaryFlags method.
        /// </summary>
        public FakesDelegates.Action<bool> RespectBinaryFlagsSetBoolean
        {
            // set_RespectBinaryFlags, one bool.
            [ShimMethod("set_RespectBinaryFlags", BindingFlags.Instance | BindingFlags.Public)]
            set 
            {
                // The delegate receives each bool assigned to RespectBinaryFlags.
                ShimRuntime.SetShimPublicInstance(value.Uncurrify<MySqlConnectionStringBuilder, bool>(), typeof(MySqlConnectionStringBuilder), Instance, "set_RespectBinaryFlags", typeof(void), typeof(bool));
            }
        }
        
        /// <summary>
        /// Sets the shim delegate for get_Server method.
        /// </summary>
        public FakesDelegates.Func<string> ServerGet
        {
            // get_Server returns string.
            [ShimMethod("get_Server", BindingFlags.Instance | BindingFlags.Public)]
            set 
            {
                // Example: ServerGet = () => "localhost" makes Server read "localhost" on this
                // builder alone.
                ShimRuntime.SetShimPublicInstance(value.Uncurrify<MySqlConnectionStringBuilder, string>(), typeof(MySqlConnectionStringBuilder), Instance, "get_Server", typeof(string));
            }
        }
        
        /// <summary>
        /// Sets the shim delegate for set_Server method.
        /// </summary>
        public FakesDelegates.Action<string> ServerSetString
        {
            // set_Server takes one string.
            [ShimMethod("set_Server", BindingFlags.Instance | BindingFlags.Public)]
            set 
            {
                // Each string assigned to Server on the bound builder is passed to the delegate.
                ShimRuntime.SetShimPublicInstance(value.Uncurrify<MySqlConnectionStringBuilder, string>(), typeof(MySqlConnectionStringBuilder), Instance, "set_Server", typeof(void), typeof(string));
            }
        }
        
        /// <summary>
        /// Sets the shim delegate for SetValue method.
        /// </summary>
        public FakesDelegates.Action<string, object> SetValueStringObject
        {
            // SetValue is non-public and takes a string key and an object value.
            [ShimMethod("SetValue", BindingFlags.Instance | BindingFlags.NonPublic)]
            set 
            {
                // Uses the NonPublic registration to match the attribute. typeof(void),
                // typeof(string), typeof(object) gives the void result and then both parameters in
                // order.
                ShimRuntime.SetShimNonPublicInstance(value.Uncurrify<MySqlConnectionStringBuilder, string, object>(), typeof(MySqlConnectionStringBuilder), Instance, "SetValue", typeof(void), typeof(string), typeof(object));
            }
        }
        
        /// <summary>
        /// Sets the shim delegate for get_SharedMemoryName method.
        /// </summary>
        public FakesDelegates.Func<string> SharedMemoryNameGet
        {
            // get_SharedMemoryName returns string.
            [ShimMethod("get_SharedMemoryName", BindingFlags.Instance | BindingFlags.Public)]
            set 
            {
                // Registered for Instance only, like every instance property of the outer shim.
                ShimRuntime.SetShimPublicInstance(value.Uncurrify<MySqlConnectionStringBuilder, string>(), typeof(MySqlConnectionStringBuilder), Instance, "get_SharedMemoryName", typeof(string));
            }
        }
        
        /// <summary>
        /// Sets the shim delegate for set_SharedMemoryName method.
        /// </summary>
        public FakesDelegates.Action<string> SharedMemoryNameSetString
        {
            // set_SharedMemoryName takes one string.
            [ShimMethod("set_SharedMemoryName", BindingFlags.Instance | BindingFlags.Public)]
            set 
            {
                // The delegate receives each string assigned to SharedMemoryName on this builder.
                ShimRuntime.SetShimPublicInstance(value.Uncurrify<MySqlConnectionStringBuilder, string>(), typeof(MySqlConnectionStringBuilder), Instance, "set_SharedMemoryName", typeof(void), typeof(string));
            }
        }
        
        /// <summary>
        /// Sets the shim delegate for .cctor method.
        /// </summary>
        public static FakesDelegates.Action StaticConstructor
        {
            // .cctor is the type's static constructor: static, non-public, no parameters.
            [ShimMethod(".cctor", BindingFlags.Static | BindingFlags.NonPublic)]
            set 
            {
                // The FakesDelegates.Action has no receiver, so it is passed as it is, and only
                // typeof(void) describes the signature.
                ShimRuntime.SetShimNonPublicStatic(value, typeof(MySqlConnectionStringBuilder), ".cctor", typeof(void));
            }
        }
        
        /// <summary>
        /// Sets the shim delegate for get_TreatBlobsAsUTF8 method.
        /// </summary>
        public FakesDelegates.Func<bool> TreatBlobsAsUTF8Get
        {
            // get_TreatBlobsAsUTF8, public instance, bool.
            [ShimMethod("get_TreatBlobsAsUTF8", BindingFlags.Instance | BindingFlags.Public)]
            set 
            {
                // Replaces TreatBlobsAsUTF8 on the bound builder.
                ShimRuntime.SetShimPublicInstance(value.Uncurrify<MySqlConnectionStringBuilder, bool>(), typeof(MySqlConnectionStringBuilder), Instance, "get_TreatBlobsAsUTF8", typeof(bool));
            }
        }
        
        /// <summary>
        /// Sets the shim delegate for set_TreatBlobsAsUTF8 method.
        /// </summary>
        public FakesDelegates.Action<bool> TreatBlobsAsUTF8SetBoolean
        {
            // set_TreatBlobsAsUTF8, one bool.
            [ShimMethod("set_TreatBlobsAsUTF8", BindingFlags.Instance | BindingFlags.Public)]
            set 
            {
                // The delegate is called with each bool assigned to TreatBlobsAsUTF8.
                ShimRuntime.SetShimPublicInstance(value.Uncurrify<MySqlConnectionStringBuilder, bool>(), typeof(MySqlConnectionStringBuilder), Instance, "set_TreatBlobsAsUTF8", typeof(void), typeof(bool));
            }
        }
        
        /// <summary>
        /// Sets the shim delegate for get_TreatTinyAsBoolean method.
        /// </summary>
        public FakesDelegates.Func<bool> TreatTinyAsBooleanGet
        {
            // get_TreatTinyAsBoolean, public instance, bool.
            [ShimMethod("get_TreatTinyAsBoolean", BindingFlags.Instance | BindingFlags.Public)]
            set 
            {
                // Same form as the other bool getters, scoped to Instance.
                ShimRuntime.SetShimPublicInstance(value.Uncurrify<MySqlConnectionStringBuilder, bool>(), typeof(MySqlConnectionStringBuilder), Instance, "get_TreatTinyAsBoolean", typeof(bool));
            }
        }
        
        /// <summary>
        /// Sets the shim delegate for set_TreatTinyAsBoolean method.
        /// </summary>
        public FakesDelegates.Action<bool> TreatTinyAsBooleanSetBoolean
        {
            // set_TreatTinyAsBoolean, one bool.
            [ShimMethod("set_TreatTinyAsBoolean", BindingFlags.Instance | BindingFlags.Public)]
            set 
            {
                // The void-and-bool type list selects this setter.
                ShimRuntime.SetShimPublicInstance(value.Uncurrify<MySqlConnectionStringBuilder, bool>(), typeof(MySqlConnectionStringBuilder), Instance, "set_TreatTinyAsBoolean", typeof(void), typeof(bool));
            }
        }
        
        /// <summary>
        /// Sets the shim delegate for TryGetValue method.
        /// </summary>
        public FakesDelegates.OutFunc<string, object, bool> TryGetValueStringObjectOut
        {
            // TryGetValue has an out parameter, which Func cannot express, so OutFunc is used for
            // the delegate.
            [ShimMethod("TryGetValue", BindingFlags.Instance | BindingFlags.Public)]
            set 
            {
                // typeof(object).MakeByRefType() describes the out object parameter, since
                // reflection treats out and ref alike as a by-reference type. Without it the
                // lookup would name a method taking a plain object. Uncurrify receives the
                // receiver, string, object and the bool result.
                ShimRuntime.SetShimPublicInstance(value.Uncurrify<MySqlConnectionStringBuilder, string, object, bool>(), typeof(MySqlConnectionStringBuilder), Instance, "TryGetValue", typeof(bool), typeof(string), typeof(object).MakeByRefType());
            }
        }
        
        /// <summary>
        /// Sets the shim delegate for get_UseCompression method.
        /// </summary>
        public FakesDelegates.Func<bool> UseCompressionGet
        {
            // get_UseCompression, public instance, bool.
            [ShimMethod("get_UseCompression", BindingFlags.Instance | BindingFlags.Public)]
            set 
            {
                // Replaces UseCompression for the bound builder only.
                ShimRuntime.SetShimPublicInstance(value.Uncurrify<MySqlConnectionStringBuilder, bool>(), typeof(MySqlConnectionStringBuilder), Instance, "get_UseCompression", typeof(bool));
            }
        }
        
        /// <summary>
        /// Sets the shim delegate for set_UseCompression method.
        /// </summary>
        public FakesDelegates.Action<bool> UseCompressionSetBoolean
        {
            // set_UseCompression, one bool.
            [ShimMethod("set_UseCompression", BindingFlags.Instance | BindingFlags.Public)]
            set 
            {
                // The delegate receives each bool assigned to UseCompression.
                ShimRuntime.SetShimPublicInstance(value.Uncurrify<MySqlConnectionStringBuilder, bool>(), typeof(MySqlConnectionStringBuilder), Instance, "set_UseCompression", typeof(void), typeof(bool));
            }
        }
        
        /// <summary>
        /// Sets the shim delegate for get_UseOldSyntax method.
        /// </summary>
        public FakesDelegates.Func<bool> UseOldSyntaxGet
        {
            // get_UseOldSyntax, public instance, bool.
            [ShimMethod("get_UseOldSyntax", BindingFlags.Instance | BindingFlags.Public)]
            set 
            {
                // Registered for Instance with a bool result.
                ShimRuntime.SetShimPublicInstance(value.Uncurrify<MySqlConnectionStringBuilder, bool>(), typeof(MySqlConnectionStringBuilder), Instance, "get_UseOldSyntax", typeof(bool));
            }
        }
        
        /// <summary>
        /// Sets the shim delegate for set_UseOldSyntax method.
        /// </summary>
        public FakesDelegates.Action<bool> UseOldSyntaxSetBoolean
        {
            // set_UseOldSyntax, one bool.
            [ShimMethod("set_UseOldSyntax", BindingFlags.Instance | BindingFlags.Public)]
            set 
            {
                // The delegate receives the assigned bool in place of the builder's own setter.
                ShimRuntime.SetShimPublicInstance(value.Uncurrify<MySqlConnectionStringBuilder, bool>(), typeof(MySqlConnectionStringBuilder), Instance, "set_UseOldSyntax", typeof(void), typeof(bool));
            }
        }
        
        /// <summary>
        /// Sets the shim delegate for get_UsePerformanceMonitor method.
        /// </summary>
        public FakesDelegates.Func<bool> UsePerformanceMonitorGet
        {
            // get_UsePerformanceMonitor, public instance, bool.
            [ShimMethod("get_UsePerformanceMonitor", BindingFlags.Instance | BindingFlags.Public)]
            set 
            {
                // Only this builder's UsePerformanceMonitor getter is replaced.
                ShimRuntime.SetShimPublicInstance(value.Uncurrify<MySqlConnectionStringBuilder, bool>(), typeof(MySqlConnectionStringBuilder), Instance, "get_UsePerformanceMonitor", typeof(bool));
            }
        }
        
        /// <summary>
        /// Sets the shim delegate for set_UsePerformanceMonitor method.
        /// </summary>
        public FakesDelegates.Action<bool> UsePerformanceMonitorSetBoolean
        {
            // set_UsePerformanceMonitor, one bool.
            [ShimMethod("set_UsePerformanceMonitor", BindingFlags.Instance | BindingFlags.Public)]
            set 
            {
                // The delegate is called with each bool assigned to UsePerformanceMonitor.
                ShimRuntime.SetShimPublicInstance(value.Uncurrify<MySqlConnectionStringBuilder, bool>(), typeof(MySqlConnectionStringBuilder), Instance, "set_UsePerformanceMonitor", typeof(void), typeof(bool));
            }
        }
        
        /// <summary>
        /// Sets the shim delegate for get_UseProcedureBodies method.
        /// </summary>
        public FakesDelegates.Func<bool> UseProcedureBodiesGet
        {
            // get_UseProcedureBodies, public instance, bool.
            [ShimMethod("get_UseProcedureBodies", BindingFlags.Instance | BindingFlags.Public)]
            set 
            {
                // Same registration form as the other bool getters.
                ShimRuntime.SetShimPublicInstance(value.Uncurrify<MySqlConnectionStringBuilder, bool>(), typeof(MySqlConnectionStringBuilder), Instance, "get_UseProcedureBodies", typeof(bool));
            }
        }
        
        /// <summary>
        /// Sets the shim delegate for set_UseProcedureBodies method.
        /// </summary>
        public FakesDelegates.Action<bool> UseProcedureBodiesSetBoolean
        {
            // set_UseProcedureBodies, one bool.
            [ShimMethod("set_UseProcedureBodies", BindingFlags.Instance | BindingFlags.Public)]
            set 
            {
                // The void-and-bool type list identifies the setter for UseProcedureBodies.
                ShimRuntime.SetShimPublicInstance(value.Uncurrify<MySqlConnectionStringBuilder, bool>(), typeof(MySqlConnectionStringBuilder), Instance, "set_UseProcedureBodies", typeof(void), typeof(bool));
            }
        }
        
        /// <summary>
        /// Sets the shim delegate for get_UseSSL method.
        /// </summary>
        public FakesDelegates.Func<bool> UseSSLGet
        {
            // Both accessors of UseSSL are non-public, so the attribute carries NonPublic.
            [ShimMethod("get_UseSSL", BindingFlags.Instance | BindingFlags.NonPublic)]
            set 
            {
                // SetShimNonPublicInstance matches the NonPublic flag. The delegate's bool becomes
                // the UseSSL result for the bound builder.
                ShimRuntime.SetShimNonPublicInstance(value.Uncurrify<MySqlConnectionStringBuilder, bool>(), typeof(MySqlConnectionStringBuilder), Instance, "get_UseSSL", typeof(bool));
            }
        }
        
        /// <summary>
        /// Sets the shim delegate for set_UseSSL method.
        /// </summary>
        public FakesDelegates.Action<bool> UseSSLSetBoolean
        {
            // Non-public setter of UseSSL taking one bool.
            [ShimMethod("set_UseSSL", BindingFlags.Instance | BindingFlags.NonPublic)]
            set 
            {
                // Non-public registration with typeof(void), typeof(bool); the delegate receives
                // the value assigned to UseSSL on this builder.
                ShimRuntime.SetShimNonPublicInstance(value.Uncurrify<MySqlConnectionStringBuilder, bool>(), typeof(MySqlConnectionStringBuilder), Instance, "set_UseSSL", typeof(void), typeof(bool));
            }
        }
        
        /// <summary>
        /// Sets the shim delegate for get_UseUsageAdvisor method.
        /// </summary>
        public FakesDelegates.Func<bool> UseUsageAdvisorGet
        {
            // get_UseUsageAdvisor, public instance, bool.
            [ShimMethod("get_UseUsageAdvisor", BindingFlags.Instance | BindingFlags.Public)]
            set 
            {
                // Replaces UseUsageAdvisor on the bound builder.
                ShimRuntime.SetShimPublicInstance(value.Uncurrify<MySqlConnectionStringBuilder, bool>(), typeof(MySqlConnectionStringBuilder), Instance, "get_UseUsageAdvisor", typeof(bool));
            }
        }
        
        /// <summary>
        /// Sets the shim delegate for set_UseUsageAdvisor method.
        /// </summary>
        public FakesDelegates.Action<bool> UseUsageAdvisorSetBoolean
        {
            // set_UseUsageAdvisor, one bool.
            [ShimMethod("set_UseUsageAdvisor", BindingFlags.Instance | BindingFlags.Public)]
            set 
            {
                // The delegate receives each bool assigned to UseUsageAdvisor.
                ShimRuntime.SetShimPublicInstance(value.Uncurrify<MySqlConnectionStringBuilder, bool>(), typeof(MySqlConnectionStringBuilder), Instance, "set_UseUsageAdvisor", typeof(void), typeof(bool));
            }
        }
        
        /// <summary>
        /// Sets the shim delegate for get_UserID method.
        /// </summary>
        public FakesDelegates.Func<string> UserIDGet
        {
            // get_UserID returns string.
            [ShimMethod("get_UserID", BindingFlags.Instance | BindingFlags.Public)]
            set 
            {
                // Example: UserIDGet = () => "u" makes UserID read "u" on this builder only.
                ShimRuntime.SetShimPublicInstance(value.Uncurrify<MySqlConnectionStringBuilder, string>(), typeof(MySqlConnectionStringBuilder), Instance, "get_UserID", typeof(string));
            }
        }
        
        /// <summary>
        /// Sets the shim delegate for set_UserID method.
        /// </summary>
        public FakesDelegates.Action<string> UserIDSetString
        {
            // set_UserID takes one string.
            [ShimMethod("set_UserID", BindingFlags.Instance | BindingFlags.Public)]
            set 
            {
                // Each string assigned to UserID on the bound builder goes to the delegate; this
                // is the last instance-scoped registration of the outer shim.
                ShimRuntime.SetShimPublicInstance(value.Uncurrify<MySqlConnectionStringBuilder, string>(), typeof(MySqlConnectionStringBuilder), Instance, "set_UserID", typeof(void), typeof(string));
            }
        }
        /// <summary>
        /// Defines shims for the instance members of all instances of the type.
        /// </summary>
        public static class AllInstances
        {
            /// <summary>
            /// Sets the shim delegate for get_AllowBatch method.
            /// </summary>
            public static FakesDelegates.Func<MySqlConnectionStringBuilder, bool> AllowBatchGet
            {
                // Static counterpart of AllowBatchGet. Its delegate takes the builder as an
                // explicit first argument, so one delegate can respond differently per builder.
                [ShimMethod("get_AllowBatch", BindingFlags.Instance | BindingFlags.Public)]
                set 
                {
                    // Passes null where the outer shim passes Instance, so the registration covers
                    // every builder. No Uncurrify is needed, because the delegate already takes
                    // the receiver. Example: AllowBatchGet = b => b == special makes only the
                    // object held in special report true.
                    ShimRuntime.SetShimPublicInstance(value, typeof(MySqlConnectionStringBuilder), null, "get_AllowBatch", typeof(bool));
                }
            }
            
            /// <summary>
            /// Sets the shim delegate for set_AllowBatch method.
            /// </summary>
            public static FakesDelegates.Action<MySqlConnectionStringBuilder, bool> AllowBatchSetBoolean
            {
                // set_AllowBatch for all builders; the delegate receives the builder and the
                // assigned bool.
                [ShimMethod("set_AllowBatch", BindingFlags.Instance | BindingFlags.Public)]
                set 
                {
                    // Null instance, void result and one bool parameter; the registration covers
                    // every builder at once.
                    ShimRuntime.SetShimPublicInstance(value, typeof(MySqlConnectionStringBuilder), null, "set_AllowBatch", typeof(void), typeof(bool));
                }
            }
            
            /// <summary>
            /// Sets the shim delegate for get_AllowUserVariables method.
            /// </summary>
            public static FakesDelegates.Func<MySqlConnectionStringBuilder, bool> AllowUserVariablesGet
            {
                // get_AllowUserVariables for every instance, delegate taking the builder.
                [ShimMethod("get_AllowUserVariables", BindingFlags.Instance | BindingFlags.Public)]
                set 
                {
                    // Registered with a null instance, so the getter is replaced type-wide.
                    ShimRuntime.SetShimPublicInstance(value, typeof(MySqlConnectionStringBuilder), null, "get_AllowUserVariables", typeof(bool));
                }
            }
            
            /// <summary>
            /// Sets the shim delegate for set_AllowUserVariables method.
            /// </summary>
            public static FakesDelegates.Action<MySqlConnectionStringBuilder, bool> AllowUserVariablesSetBoolean
            {
                // Setter counterpart for all builders, with the receiver and a bool.
                [ShimMethod("set_AllowUserVariables", BindingFlags.Instance | BindingFlags.Public)]
                set 
                {
                    // The delegate receives the builder first and then the assigned bool.
                    ShimRuntime.SetShimPublicInstance(value, typeof(MySqlConnectionStringBuilder), null, "set_AllowUserVariables", typeof(void), typeof(bool));
                }
            }
            
            /// <summary>
            /// Sets the shim delegate for get_AllowZeroDateTime method.
            /// </summary>
            public static FakesDelegates.Func<MySqlConnectionStringBuilder, bool> AllowZeroDateTimeGet
            {
                // get_AllowZeroDateTime for every builder.
                [ShimMethod("get_AllowZeroDateTime", BindingFlags.Instance | BindingFlags.Public)]
                set 
                {
                    // Null instance; the delegate's bool result depends on whichever builder it is
                    // handed.
                    ShimRuntime.SetShimPublicInstance(value, typeof(MySqlConnectionStringBuilder), null, "get_AllowZeroDateTime", typeof(bool));
                }
            }
            
            /// <summary>
            /// Sets the shim delegate for set_AllowZeroDateTime method.
            /// </summary>
            public static FakesDelegates.Action<MySqlConnectionStringBuilder, bool> AllowZeroDateTimeSetBoolean
            {
                // set_AllowZeroDateTime across all builders.
                [ShimMethod("set_AllowZeroDateTime", BindingFlags.Instance | BindingFlags.Public)]
                set 
                {
                    // typeof(void), typeof(bool) as in the instance-scoped version; only the null
                    // instance differs.
                    ShimRuntime.SetShimPublicInstance(value, typeof(MySqlConnectionStringBuilder), null, "set_AllowZeroDateTime", typeof(void), typeof(bool));
                }
            }
            
            /// <summary>
            /// Sets the shim delegate for get_AutoEnlist method.
            /// </summary>
            public static FakesDelegates.Func<MySqlConnectionStringBuilder, bool> AutoEnlistGet
            {
                // get_AutoEnlist across all builders.
                [ShimMethod("get_AutoEnlist", BindingFlags.Instance | BindingFlags.Public)]
                set 
                {
                    // Type-wide registration of the AutoEnlist getter.
                    ShimRuntime.SetShimPublicInstance(value, typeof(MySqlConnectionStringBuilder), null, "get_AutoEnlist", typeof(bool));
                }
            }
            
            /// <summary>
            /// Sets the shim delegate for set_AutoEnlist method.
            /// </summary>
            public static FakesDelegates.Action<MySqlConnectionStringBuilder, bool> AutoEnlistSetBoolean
            {
                // set_AutoEnlist across all builders.
                [ShimMethod("set_AutoEnlist", BindingFlags.Instance | BindingFlags.Public)]
                set 
                {
                    // The delegate receives the builder and the bool assigned to AutoEnlist.
                    ShimRuntime.SetShimPublicInstance(value, typeof(MySqlConnectionStringBuilder), null, "set_AutoEnlist", typeof(void), typeof(bool));
                }
            }
            
            /// <summary>
            /// Sets the shim delegate for get_BlobAsUTF8ExcludePattern method.
            /// </summary>
            public static FakesDelegates.Func<MySqlConnectionStringBuilder, string> BlobAsUTF8ExcludePatternGet
            {
                // get_BlobAsUTF8ExcludePattern for every builder, returning string.
                [ShimMethod("get_BlobAsUTF8ExcludePattern", BindingFlags.Instance | BindingFlags.Public)]
                set 
                {
                    // Null instance with a string result; the delegate can return null.
                    ShimRuntime.SetShimPublicInstance(value, typeof(MySqlConnectionStringBuilder), null, "get_BlobAsUTF8ExcludePattern", typeof(string));
                }
            }
            
            /// <summary>
            /// Sets the shim delegate for set_BlobAsUTF8ExcludePattern method.
            /// </summary>
            public static FakesDelegates.Action<MySqlConnectionStringBuilder, string> BlobAsUTF8ExcludePatternSetString
            {
                // set_BlobAsUTF8ExcludePattern for every builder.
                [ShimMethod("set_BlobAsUTF8ExcludePattern", BindingFlags.Instance | BindingFlags.Public)]
                set 
                {
                    // The delegate receives the builder and the assigned string.
                    ShimRuntime.SetShimPublicInstance(value, typeof(MySqlConnectionStringBuilder), null, "set_BlobAsUTF8ExcludePattern", typeof(void), typeof(string));
                }
            }
            
            /// <summary>
            /// Sets the shim delegate for get_BlobAsUTF8ExcludeRegex method.
            /// </summary>
            public static FakesDelegates.Func<MySqlConnectionStringBuilder, Regex> BlobAsUTF8ExcludeRegexGet
            {
                // Non-public Regex getter, shimmed for every builder.
                [ShimMethod("get_BlobAsUTF8ExcludeRegex", BindingFlags.Instance | BindingFlags.NonPublic)]
                set 
                {
                    // Uses the NonPublic registration with a null instance, matching the
                    // attribute's NonPublic flag.
                    ShimRuntime.SetShimNonPublicInstance(value, typeof(MySqlConnectionStringBuilder), null, "get_BlobAsUTF8ExcludeRegex", typeof(Regex));
                }
            }
            
            /// <summary>
            /// Sets the shim delegate for get_BlobAsUTF8IncludePattern method.
            /// </summary>
            public static FakesDelegates.Func<MySqlConnectionStringBuilder, string> BlobAsUTF8IncludePatternGet
            {
                // get_BlobAsUTF8IncludePattern for every builder.
                [ShimMethod("get_BlobAsUTF8IncludePattern", BindingFlags.Instance | BindingFlags.Public)]
                set 
                {
                    // Type-wide string getter registration.
                    ShimRuntime.SetShimPublicInstance(value, typeof(MySqlConnectionStringBuilder), null, "get_BlobAsUTF8IncludePattern", typeof(string));
                }
            }
            
            /// <summary>
            /// Sets the shim delegate for set_BlobAsUTF8IncludePattern method.
            /// </summary>
            public static FakesDelegates.Action<MySqlConnectionStringBuilder, string> BlobAsUTF8IncludePatternSetString
            {
                // set_BlobAsUTF8IncludePattern for every builder.
                [ShimMethod("set_BlobAsUTF8IncludePattern", BindingFlags.Instance | BindingFlags.Public)]
                set 
                {
                    // Receiver and string are passed to the delegate for every assignment.
                    ShimRuntime.SetShimPublicInstance(value, typeof(MySqlConnectionStringBuilder), null, "set_BlobAsUTF8IncludePattern", typeof(void), typeof(string));
                }
            }
            
            /// <summary>
            /// Sets the shim delegate for get_BlobAsUTF8IncludeRegex method.
            /// </summary>
            public static FakesDelegates.Func<MySqlConnectionStringBuilder, Regex> BlobAsUTF8IncludeRegexGet
            {
                // Non-public include Regex getter, shimmed for all builders.
                [ShimMethod("get_BlobAsUTF8IncludeRegex", BindingFlags.Instance | BindingFlags.NonPublic)]
                set 
                {
                    // NonPublic registration, null instance, Regex result.
                    ShimRuntime.SetShimNonPublicInstance(value, typeof(MySqlConnectionStringBuilder), null, "get_BlobAsUTF8IncludeRegex", typeof(Regex));
                }
            }
            
            /// <summary>
            /// Sets the shim delegate for get_CharacterSet method.
            /// </summary>
            public static FakesDelegates.Func<MySqlConnectionStringBuilder, string> CharacterSetGet
            {
                // get_CharacterSet for every builder.
                [ShimMethod("get_CharacterSet", BindingFlags.Instance | BindingFlags.Public)]
                set 
                {
                    // Type-wide replacement of the CharacterSet getter.
                    ShimRuntime.SetShimPublicInstance(value, typeof(MySqlConnectionStringBuilder), null, "get_CharacterSet", typeof(string));
                }
            }
            
            /// <summary>
            /// Sets the shim delegate for set_CharacterSet method.
            /// </summary>
            public static FakesDelegates.Action<MySqlConnectionStringBuilder, string> CharacterSetSetString
            {
                // set_CharacterSet for every builder.
                [ShimMethod("set_CharacterSet", BindingFlags.Instance | BindingFlags.Public)]
                set 
                {
                    // The delegate receives the builder and the assigned string.
                    ShimRuntime.SetShimPublicInstance(value, typeof(MySqlConnectionStringBuilder), null, "set_CharacterSet", typeof(void), typeof(string));
                }
            }
            
            /// <summary>
            /// Sets the shim delegate for Clear method.
            /// </summary>
            public static FakesDelegates.Action<MySqlConnectionStringBuilder> Clear
            {
                // Clear for every builder. The delegate is Action<MySqlConnectionStringBuilder>,
                // so it can tell which builder is being cleared.
                [ShimMethod("Clear", BindingFlags.Instance | BindingFlags.Public)]
                set 
                {
                    // Only typeof(void) in the type list, because Clear has no parameters. The
                    // null instance covers all builders.
                    ShimRuntime.SetShimPublicInstance(value, typeof(MySqlConnectionStringBuilder), null, "Clear", typeof(void));
                }
            }
            
            /// <summary>
            /// Sets the shim delegate for get_ConnectionLifeTime method.
            /// </summary>
            public static FakesDelegates.Func<MySqlConnectionStringBuilder, uint> ConnectionLifeTimeGet
            {
                // get_ConnectionLifeTime for every builder, uint result.
                [ShimMethod("get_ConnectionLifeTime", BindingFlags.Instance | BindingFlags.Public)]
                set 
                {
                    // Null-instance registration with a uint result.
                    ShimRuntime.SetShimPublicInstance(value, typeof(MySqlConnectionStringBuilder), null, "get_ConnectionLifeTime", typeof(uint));
                }
            }
            
            /// <summary>
            /// Sets the shim delegate for set_ConnectionLifeTime method.
            /// </summary>
            public static FakesDelegates.Action<MySqlConnectionStringBuilder, uint> ConnectionLifeTimeSetUInt32
            {
                // set_ConnectionLifeTime for every builder.
                [ShimMethod("set_ConnectionLifeTime", BindingFlags.Instance | BindingFlags.Public)]
                set 
                {
                    // The delegate receives the builder and the uint assigned to
                    // ConnectionLifeTime.
                    ShimRuntime.SetShimPublicInstance(value, typeof(MySqlConnectionStringBuilder), null, "set_ConnectionLifeTime", typeof(void), typeof(uint));
                }
            }
            
            /// <summary>
            /// Sets the shim delegate for get_ConnectionProtocol method.
            /// </summary>
            public static FakesDelegates.Func<MySqlConnectionStringBuilder, MySqlConnectionProtocol> ConnectionProtocolGet
            {
                // get_ConnectionProtocol for every builder.
                [ShimMethod("get_ConnectionProtocol", BindingFlags.Instance | BindingFlags.Public)]
                set 
                {
                    // The enum result type matches the outer shim's version; only the instance
                    // differs.
                    ShimRuntime.SetShimPublicInstance(value, typeof(MySqlConnectionStringBuilder), null, "get_ConnectionProtocol", typeof(MySqlConnectionProtocol));
                }
            }
            
            /// <summary>
            /// Sets the shim delegate for set_ConnectionProtocol method.
            /// </summary>
            public static FakesDelegates.Action<MySqlConnectionStringBuilder, MySqlConnectionProtocol> ConnectionProtocolSetMySqlConnectionProtocol
            {
                // set_ConnectionProtocol for every builder.
                [ShimMethod("set_ConnectionProtocol", BindingFlags.Instance | BindingFlags.Public)]
                set 
                {
                    // The delegate receives the builder and the assigned enum value.
                    ShimRuntime.SetShimPublicInstance(value, typeof(MySqlConnectionStringBuilder), null, "set_ConnectionProtocol", typeof(void), typeof(MySqlConnectionProtocol));
                }
            }
            
            /// <summary>
            /// Sets the shim delegate for get_ConnectionReset method.
            /// </summary>
            public static FakesDelegates.Func<MySqlConnectionStringBuilder, bool> ConnectionResetGet
            {
                // get_ConnectionReset for every builder.
                [ShimMethod("get_ConnectionReset", BindingFlags.Instance | BindingFlags.Public)]
                set 
                {
                    // Type-wide bool getter registration.
                    ShimRuntime.SetShimPublicInstance(value, typeof(MySqlConnectionStringBuilder), null, "get_ConnectionReset", typeof(bool));
                }
            }
            
            /// <summary>
            /// Sets the shim delegate for set_ConnectionReset method.
            /// </summary>
            public static FakesDelegates.Action<MySqlConnectionStringBuilder, bool> ConnectionResetSetBoolean
            {
                // set_ConnectionReset for every builder.
                [ShimMethod("set_ConnectionReset", BindingFlags.Instance | BindingFlags.Public)]
                set 
                {
                    // Receiver plus bool for each assignment.
                    ShimRuntime.SetShimPublicInstance(value, typeof(MySqlConnectionStringBuilder), null, "set_ConnectionReset", typeof(void), typeof(bool));
                }
            }
            
            /// <summary>
            /// Sets the shim delegate for get_ConnectionTimeout method.
            /// </summary>
            public static FakesDelegates.Func<MySqlConnectionStringBuilder, uint> ConnectionTimeoutGet
            {
                // get_ConnectionTimeout for every builder.
                [ShimMethod("get_ConnectionTimeout", BindingFlags.Instance | BindingFlags.Public)]
                set 
                {
                    // Example: ConnectionTimeoutGet = b => 5u makes every builder report 5,
                    // whichever builder the call is made on.
                    ShimRuntime.SetShimPublicInstance(value, typeof(MySqlConnectionStringBuilder), null, "get_ConnectionTimeout", typeof(uint));
                }
            }
            
            /// <summary>
            /// Sets the shim delegate for set_ConnectionTimeout method.
            /// </summary>
            public static FakesDelegates.Action<MySqlConnectionStringBuilder, uint> ConnectionTimeoutSetUInt32
            {
                // set_ConnectionTimeout for every builder.
                [ShimMethod("set_ConnectionTimeout", BindingFlags.Instance | BindingFlags.Public)]
                set 
                {
                    // The delegate receives the builder and the assigned uint.
                    ShimRuntime.SetShimPublicInstance(value, typeof(MySqlConnectionStringBuilder), null, "set_ConnectionTimeout", typeof(void), typeof(uint));
                }
            }
            
            /// <summary>
            /// Sets the shim delegate for get_ConvertZeroDateTime method.
            /// </summary>
            public static FakesDelegates.Func<MySqlConnectionStringBuilder, bool> ConvertZeroDateTimeGet
            {
                // get_ConvertZeroDateTime for every builder.
                [ShimMethod("get_ConvertZeroDateTime", BindingFlags.Instance | BindingFlags.Public)]
                set 
                {
                    // Null-instance bool getter registration.
                    ShimRuntime.SetShimPublicInstance(value, typeof(MySqlConnectionStringBuilder), null, "get_ConvertZeroDateTime", typeof(bool));
                }
            }
            
            /// <summary>
            /// Sets the shim delegate for set_ConvertZeroDateTime method.
            /// </summary>
            public static FakesDelegates.Action<MySqlConnectionStringBuilder, bool> ConvertZeroDateTimeSetBoolean
            {
                // set_ConvertZeroDateTime for every builder.
                [ShimMethod("set_ConvertZeroDateTime", BindingFlags.Instance | BindingFlags.Public)]
                set 
                {
                    // Receiver and bool are passed for each assignment.
                    ShimRuntime.SetShimPublicInstance(value, typeof(MySqlConnectionStringBuilder), null, "set_ConvertZeroDateTime", typeof(void), typeof(bool));
                }
            }
            
            /// <summary>
            /// Sets the shim delegate for get_Database method.
            /// </summary>
            public static FakesDelegates.Func<MySqlConnectionStringBuilder, string> DatabaseGet
            {
                // get_Database for every builder.
                [ShimMethod("get_Database", BindingFlags.Instance | BindingFlags.Public)]
                set 
                {
                    // Type-wide string getter; the delegate may branch on the builder it receives.
                    ShimRuntime.SetShimPublicInstance(value, typeof(MySqlConnectionStringBuilder), null, "get_Database", typeof(string));
                }
            }
            
            /// <summary>
            /// Sets the shim delegate for set_Database method.
            /// </summary>
            public static FakesDelegates.Action<MySqlConnectionStringBuilder, string> DatabaseSetString
            {
                // set_Database for every builder.
                [ShimMethod("set_Database", BindingFlags.Instance | BindingFlags.Public)]
                set 
                {
                    // The delegate receives the builder and the assigned string.
                    ShimRuntime.SetShimPublicInstance(value, typeof(MySqlConnectionStringBuilder), null, "set_Database", typeof(void), typeof(string));
                }
            }
            
            /// <summary>
            /// Sets the shim delegate for get_DefaultCommandTimeout method.
            /// </summary>
            public static FakesDelegates.Func<MySqlConnectionStringBuilder, uint> DefaultCommandTimeoutGet
            {
                // get_DefaultCommandTimeout for every builder.
                [ShimMethod("get_DefaultCommandTimeout", BindingFlags.Instance | BindingFlags.Public)]
                set 
                {
                    // Null-instance registration with a uint result.
                    ShimRuntime.SetShimPublicInstance(value, typeof(MySqlConnectionStringBuilder), null, "get_DefaultCommandTimeout", typeof(uint));
                }
            }
            
            /// <summary>
            /// Sets the shim delegate for set_DefaultCommandTimeout method.
            /// </summary>
            public static FakesDelegates.Action<MySqlConnectionStringBuilder, uint> DefaultCommandTimeoutSetUInt32
            {
                // set_DefaultCommandTimeout for every builder.
                [ShimMethod("set_DefaultCommandTimeout", BindingFlags.Instance | BindingFlags.Public)]
                set 
                {
                    // Receiver and uint for each assignment.
                    ShimRuntime.SetShimPublicInstance(value, typeof(MySqlConnectionStringBuilder), null, "set_DefaultCommandTimeout", typeof(void), typeof(uint));
                }
            }
            
            /// <summary>
            /// Sets the shim delegate for get_DriverType method.
            /// </summary>
            public static FakesDelegates.Func<MySqlConnectionStringBuilder, MySqlDriverType> DriverTypeGet
            {
                // get_DriverType for every builder.
                [ShimMethod("get_DriverType", BindingFlags.Instance | BindingFlags.Public)]
                set 
                {
                    // The MySqlDriverType result is registered type-wide.
                    ShimRuntime.SetShimPublicInstance(value, typeof(MySqlConnectionStringBuilder), null, "get_DriverType", typeof(MySqlDriverType));
                }
            }
            
            /// <summary>
            /// Sets the shim delegate for set_DriverType method.
            /// </summary>
            public static FakesDelegates.Action<MySqlConnectionStringBuilder, MySqlDriverType> DriverTypeSetMySqlDriverType
            {
                // set_DriverType for every builder.
                [ShimMethod("set_DriverType", BindingFlags.Instance | BindingFlags.Public)]
                set 
                {
                    // The delegate receives the builder and the enum value assigned.
                    ShimRuntime.SetShimPublicInstance(value, typeof(MySqlConnectionStringBuilder), null, "set_DriverType", typeof(void), typeof(MySqlDriverType));
                }
            }
            
            /// <summary>
            /// Sets the shim delegate for GetConnectionString method.
            /// </summary>
            public static FakesDelegates.Func<MySqlConnectionStringBuilder, bool, string> GetConnectionStringBoolean
            {
                // GetConnectionString for every builder, delegate Func<builder, bool, string>.
                [ShimMethod("GetConnectionString", BindingFlags.Instance | BindingFlags.Public)]
                set 
                {
                    // Result typeof(string) then parameter typeof(bool), with a null instance. The
                    // delegate receives the builder and the flag.
                    ShimRuntime.SetShimPublicInstance(value, typeof(MySqlConnectionStringBuilder), null, "GetConnectionString", typeof(string), typeof(bool));
                }
            }
            
            /// <summary>
            /// Sets the shim delegate for GetProperties method.
            /// </summary>
            public static FakesDelegates.Action<MySqlConnectionStringBuilder, Hashtable> GetPropertiesHashtable
            {
                // Non-public GetProperties for every builder.
                [ShimMethod("GetProperties", BindingFlags.Instance | BindingFlags.NonPublic)]
                set 
                {
                    // NonPublic registration with a null instance; the delegate receives the
                    // builder and the caller's Hashtable.
                    ShimRuntime.SetShimNonPublicInstance(value, typeof(MySqlConnectionStringBuilder), null, "GetProperties", typeof(void), typeof(Hashtable));
                }
            }
            
            /// <summary>
            /// Sets the shim delegate for get_IgnorePrepare method.
            /// </summary>
            public static FakesDelegates.Func<MySqlConnectionStringBuilder, bool> IgnorePrepareGet
            {
                // get_IgnorePrepare for every builder.
                [ShimMethod("get_IgnorePrepare", BindingFlags.Instance | BindingFlags.Public)]
                set 
                {
                    // Type-wide bool getter.
                    ShimRuntime.SetShimPublicInstance(value, typeof(MySqlConnectionStringBuilder), null, "get_IgnorePrepare", typeof(bool));
                }
            }
            
            /// <summary>
            /// Sets the shim delegate for set_IgnorePrepare method.
            /// </summary>
            public static FakesDelegates.Action<MySqlConnectionStringBuilder, bool> IgnorePrepareSetBoolean
            {
                // set_IgnorePrepare for every builder.
                [ShimMethod("set_IgnorePrepare", BindingFlags.Instance | BindingFlags.Public)]
                set 
                {
                    // Receiver and bool for each assignment.
                    ShimRuntime.SetShimPublicInstance(value, typeof(MySqlConnectionStringBuilder), null, "set_IgnorePrepare", typeof(void), typeof(bool));
                }
            }
            
            /// <summary>
            /// Sets the shim delegate for get_InteractiveSession method.
            /// </summary>
            public static FakesDelegates.Func<MySqlConnectionStringBuilder, bool> InteractiveSessionGet
            {
                // get_InteractiveSession for every builder.
                [ShimMethod("get_InteractiveSession", BindingFlags.Instance | BindingFlags.Public)]
                set 
                {
                    // Null-instance bool getter registration.
                    ShimRuntime.SetShimPublicInstance(value, typeof(MySqlConnectionStringBuilder), null, "get_InteractiveSession", typeof(bool));
                }
            }
            
            /// <summary>
            /// Sets the shim delegate for set_InteractiveSession method.
            /// </summary>
            public static FakesDelegates.Action<MySqlConnectionStringBuilder, bool> InteractiveSessionSetBoolean
            {
                // set_InteractiveSession for every builder.
                [ShimMethod("set_InteractiveSession", BindingFlags.Instance | BindingFlags.Public)]
                set 
                {
                    // The delegate receives the builder and the assigned bool.
                    ShimRuntime.SetShimPublicInstance(value, typeof(MySqlConnectionStringBuilder), null, "set_InteractiveSession", typeof(void), typeof(bool));
                }
            }
            
            /// <summary>
            /// Sets the shim delegate for get_Item method.
            /// </summary>
            public static FakesDelegates.Func<MySqlConnectionStringBuilder, string, object> ItemGetString
            {
                // Indexer getter for every builder; the delegate takes the builder and the string
                // key.
                [ShimMethod("get_Item", BindingFlags.Instance | BindingFlags.Public)]
                set 
                {
                    // typeof(object) result, typeof(string) key, null instance. Example:
                    // ItemGetString = (b, k) => k makes every builder's indexer echo the key back.
                    ShimRuntime.SetShimPublicInstance(value, typeof(MySqlConnectionStringBuilder), null, "get_Item", typeof(object), typeof(string));
                }
            }
            
            /// <summary>
            /// Sets the shim delegate for set_Item method.
            /// </summary>
            public static FakesDelegates.Action<MySqlConnectionStringBuilder, string, object> ItemSetStringObject
            {
                // Indexer setter for every builder.
                [ShimMethod("set_Item", BindingFlags.Instance | BindingFlags.Public)]
                set 
                {
                    // The delegate receives the builder, then the string key, then the object
                    // value, in the order of the type list.
                    ShimRuntime.SetShimPublicInstance(value, typeof(MySqlConnectionStringBuilder), null, "set_Item", typeof(void), typeof(string), typeof(object));
                }
            }
            
            /// <summary>
            /// Sets the shim delegate for get_Logging method.
            /// </summary>
            public static FakesDelegates.Func<MySqlConnectionStringBuilder, bool> LoggingGet
            {
                // get_Logging for every builder.
                [ShimMethod("get_Logging", BindingFlags.Instance | BindingFlags.Public)]
                set 
                {
                    // Type-wide bool getter.
                    ShimRuntime.SetShimPublicInstance(value, typeof(MySqlConnectionStringBuilder), null, "get_Logging", typeof(bool));
                }
            }
            
            /// <summary>
            /// Sets the shim delegate for set_Logging method.
            /// </summary>
            public static FakesDelegates.Action<MySqlConnectionStringBuilder, bool> LoggingSetBoolean
            {
                // set_Logging for every builder.
                [ShimMethod("set_Logging", BindingFlags.Instance | BindingFlags.Public)]
                set 
                {
                    // Receiver and bool for each assignment.
                    ShimRuntime.SetShimPublicInstance(value, typeof(MySqlConnectionStringBuilder), null, "set_Logging", typeof(void), typeof(bool));
                }
            }
            
            /// <summary>
            /// Sets the shim delegate for get_MaximumPoolSize method.
            /// </summary>
            public static FakesDelegates.Func<MySqlConnectionStringBuilder, uint> MaximumPoolSizeGet
            {
                // get_MaximumPoolSize for every builder.
                [ShimMethod("get_MaximumPoolSize", BindingFlags.Instance | BindingFlags.Public)]
                set 
                {
                    // Null-instance uint getter registration.
                    ShimRuntime.SetShimPublicInstance(value, typeof(MySqlConnectionStringBuilder), null, "get_MaximumPoolSize", typeof(uint));
                }
            }
            
            /// <summary>
            /// Sets the shim delegate for set_MaximumPoolSize method.
            /// </summary>
            public static FakesDelegates.Action<MySqlConnectionStringBuilder, uint> MaximumPoolSizeSetUInt32
            {
                // set_MaximumPoolSize for every builder.
                [ShimMethod("set_MaximumPoolSize", BindingFlags.Instance | BindingFlags.Public)]
                set 
                {
                    // The delegate receives the builder and the assigned uint.
                    ShimRuntime.SetShimPublicInstance(value, typeof(MySqlConnectionStringBuilder), null, "set_MaximumPoolSize", typeof(void), typeof(uint));
                }
            }
            
            /// <summary>
            /// Sets the shim delegate for get_MinimumPoolSize method.
            /// </summary>
            public static FakesDelegates.Func<MySqlConnectionStringBuilder, uint> MinimumPoolSizeGet
            {
                // get_MinimumPoolSize for every builder.
                [ShimMethod("get_MinimumPoolSize", BindingFlags.Instance | BindingFlags.Public)]
                set 
                {
                    // Registered on its own, with no link to the MaximumPoolSize shim.
                    ShimRuntime.SetShimPublicInstance(value, typeof(MySqlConnectionStringBuilder), null, "get_MinimumPoolSize", typeof(uint));
                }
            }
            
            /// <summary>
            /// Sets the shim delegate for set_MinimumPoolSize method.
            /// </summary>
            public static FakesDelegates.Action<MySqlConnectionStringBuilder, uint> MinimumPoolSizeSetUInt32
            {
                // set_MinimumPoolSize for every builder.
                [ShimMethod("set_MinimumPoolSize", BindingFlags.Instance | BindingFlags.Public)]
                set 
                {
                    // Receiver and uint for each assignment.
                    ShimRuntime.SetShimPublicInstance(value, typeof(MySqlConnectionStringBuilder), null, "set_MinimumPoolSize", typeof(void), typeof(uint));
                }
            }
            
            /// <summary>
            /// Sets the shim delegate for get_Password method.
            /// </summary>
            public static FakesDelegates.Func<MySqlConnectionStringBuilder, string> PasswordGet
            {
                // get_Password for every builder.
                [ShimMethod("get_Password", BindingFlags.Instance | BindingFlags.Public)]
                set 
                {
                    // Type-wide string getter.
                    ShimRuntime.SetShimPublicInstance(value, typeof(MySqlConnectionStringBuilder), null, "get_Password", typeof(string));
                }
            }
            
            /// <summary>
            /// Sets the shim delegate for set_Password method.
            /// </summary>
            public static FakesDelegates.Action<MySqlConnectionStringBuilder, string> PasswordSetString
            {
                // set_Password for every builder.
                [ShimMethod("set_Password", BindingFlags.Instance | BindingFlags.Public)]
                set 
                {
                    // The delegate receives the builder and the assigned string.
                    ShimRuntime.SetShimPublicInstance(value, typeof(MySqlConnectionStringBuilder), null, "set_Password", typeof(void), typeof(string));
                }
            }
            
            /// <summary>
            /// Sets the shim delegate for get_PersistSecurityInfo method.
            /// </summary>
            public static FakesDelegates.Func<MySqlConnectionStringBuilder, bool> PersistSecurityInfoGet
            {
                // get_PersistSecurityInfo for every builder.
                [ShimMethod("get_PersistSecurityInfo", BindingFlags.Instance | BindingFlags.Public)]
                set 
                {
                    // Null-instance bool getter.
                    ShimRuntime.SetShimPublicInstance(value, typeof(MySqlConnectionStringBuilder), null, "get_PersistSecurityInfo", typeof(bool));
                }
            }
            
            /// <summary>
            /// Sets the shim delegate for set_PersistSecurityInfo method.
            /// </summary>
            public static FakesDelegates.Action<MySqlConnectionStringBuilder, bool> PersistSecurityInfoSetBoolean
            {
                // set_PersistSecurityInfo for every builder.
                [ShimMethod("set_PersistSecurityInfo", BindingFlags.Instance | BindingFlags.Public)]
                set 
                {
                    // Receiver and bool for each assignment.
                    ShimRuntime.SetShimPublicInstance(value, typeof(MySqlConnectionStringBuilder), null, "set_PersistSecurityInfo", typeof(void), typeof(bool));
                }
            }
            
            /// <summary>
            /// Sets the shim delegate for get_PipeName method.
            /// </summary>
            public static FakesDelegates.Func<MySqlConnectionStringBuilder, string> PipeNameGet
            {
                // get_PipeName for every builder.
                [ShimMethod("get_PipeName", BindingFlags.Instance | BindingFlags.Public)]
                set 
                {
                    // Type-wide string getter.
                    ShimRuntime.SetShimPublicInstance(value, typeof(MySqlConnectionStringBuilder), null, "get_PipeName", typeof(string));
                }
            }
            
            /// <summary>
            /// Sets the shim delegate for set_PipeName method.
            /// </summary>
            public static FakesDelegates.Action<MySqlConnectionStringBuilder, string> PipeNameSetString
            {
                // set_PipeName for every builder.
                [ShimMethod("set_PipeName", BindingFlags.Instance | BindingFlags.Public)]
                set 
                {
                    // The delegate receives the builder and the assigned string.
                    ShimRuntime.SetShimPublicInstance(value, typeof(MySqlConnectionStringBuilder), null, "set_PipeName", typeof(void), typeof(string));
                }
            }
            
            /// <summary>
            /// Sets the shim delegate for get_Pooling method.
            /// </summary>
            public static FakesDelegates.Func<MySqlConnectionStringBuilder, bool> PoolingGet
            {
                // get_Pooling for every builder.
                [ShimMethod("get_Pooling", BindingFlags.Instance | BindingFlags.Public)]
                set 
                {
                    // Null-instance bool getter; the delegate may answer per builder.
                    ShimRuntime.SetShimPublicInstance(value, typeof(MySqlConnectionStringBuilder), null, "get_Pooling", typeof(bool));
                }
            }
            
            /// <summary>
            /// Sets the shim delegate for set_Pooling method.
            /// </summary>
            public static FakesDelegates.Action<MySqlConnectionStringBuilder, bool> PoolingSetBoolean
            {
                // set_Pooling for every builder.
                [ShimMethod("set_Pooling", BindingFlags.Instance | BindingFlags.Public)]
                set 
                {
                    // Receiver and bool for each assignment.
                    ShimRuntime.SetShimPublicInstance(value, typeof(MySqlConnectionStringBuilder), null, "set_Pooling", typeof(void), typeof(bool));
                }
            }
            
            /// <summary>
            /// Sets the shim delegate for get_Port method.
            /// </summary>
            public static FakesDelegates.Func<MySqlConnectionStringBuilder, uint> PortGet
            {
                // get_Port for every builder.
                [ShimMethod("get_Port", BindingFlags.Instance | BindingFlags.Public)]
                set 
                {
                    // Type-wide uint getter.
                    ShimRuntime.SetShimPublicInstance(value, typeof(MySqlConnectionStringBuilder), null, "get_Port", typeof(uint));
                }
            }
            
            /// <summary>
            /// Sets the shim delegate for set_Port method.
            /// </summary>
            public static FakesDelegates.Action<MySqlConnectionStringBuilder, uint> PortSetUInt32
            {
                // set_Port for every builder.
                [ShimMethod("set_Port", BindingFlags.Instance | BindingFlags.Public)]
                set 
                {
                    // The delegate receives the builder and the assigned uint.
                    ShimRuntime.SetShimPublicInstance(value, typeof(MySqlConnectionStringBuilder), null, "set_Port", typeof(void), typeof(uint));
                }
            }
            
            /// <summary>
            /// Sets the shim delegate for get_ProcedureCacheSize method.
            /// </summary>
            public static FakesDelegates.Func<MySqlConnectionStringBuilder, uint> ProcedureCacheSizeGet
            {
                // get_ProcedureCacheSize for every builder.
                [ShimMethod("get_ProcedureCacheSize", BindingFlags.Instance | BindingFlags.Public)]
                set 
                {
                    // Null-instance uint getter.
                    ShimRuntime.SetShimPublicInstance(value, typeof(MySqlConnectionStringBuilder), null, "get_ProcedureCacheSize", typeof(uint));
                }
            }
            
            /// <summary>
            /// Sets the shim delegate for set_ProcedureCacheSize method.
            /// </summary>
            public static FakesDelegates.Action<MySqlConnectionStringBuilder, uint> ProcedureCacheSizeSetUInt32
            {
                // set_ProcedureCacheSize for every builder.
                [ShimMethod("set_ProcedureCacheSize", BindingFlags.Instance | BindingFlags.Public)]
                set 
                {
                    // Receiver and uint for each assignment.
                    ShimRuntime.SetShimPublicInstance(value, typeof(MySqlConnectionStringBuilder), null, "set_ProcedureCacheSize", typeof(void), typeof(uint));
                }
            }
            
            /// <summary>
            /// Sets the shim delegate for Remove method.
            /// </summary>
            public static FakesDelegates.Func<MySqlConnectionStringBuilder, string, bool> RemoveString
            {
                // Remove for every builder; the delegate takes the builder and the key.
                [ShimMethod("Remove", BindingFlags.Instance | BindingFlags.Public)]
                set 
                {
                    // Result typeof(bool) then parameter typeof(string), registered with a null
                    // instance.
                    ShimRuntime.SetShimPublicInstance(value, typeof(MySqlConnectionStringBuilder), null, "Remove", typeof(bool), typeof(string));
                }
            }
            
            /// <summary>
            /// Sets the shim delegate for get_RespectBinaryFlags method.
            /// </summary>
            public static FakesDelegates.Func<MySqlConnectionStringBuilder, bool> RespectBinaryFlagsGet
            {
                // get_RespectBinaryFlags for every builder.
                [ShimMethod("get_RespectBinaryFlags", BindingFlags.Instance | BindingFlags.Public)]
                set 
                {
                    // Type-wide bool getter.
                    ShimRuntime.SetShimPublicInstance(value, typeof(MySqlConnectionStringBuilder), null, "get_RespectBinaryFlags", typeof(bool));
                }
            }
            
            /// <summary>
            /// Sets the shim delegate for set_RespectBinaryFlags method.
            /// </summary>
            public static FakesDelegates.Action<MySqlConnectionStringBuilder, bool> RespectBinaryFlagsSetBoolean
            {
                // set_RespectBinaryFlags for every builder.
                [ShimMethod("set_RespectBinaryFlags", BindingFlags.Instance | BindingFlags.Public)]
                set 
                {
                    // Receiver and bool for each assignment.
                    ShimRuntime.SetShimPublicInstance(value, typeof(MySqlConnectionStringBuilder), null, "set_RespectBinaryFlags", typeof(void), typeof(bool));
                }
            }
            
            /// <summary>
            /// Sets the shim delegate for get_Server method.
            /// </summary>
            public static FakesDelegates.Func<MySqlConnectionStringBuilder, string> ServerGet
            {
                // get_Server for every builder.
                [ShimMethod("get_Server", BindingFlags.Instance | BindingFlags.Public)]
                set 
                {
                    // Null-instance string getter.
                    ShimRuntime.SetShimPublicInstance(value, typeof(MySqlConnectionStringBuilder), null, "get_Server", typeof(string));
                }
            }
            
            /// <summary>
            /// Sets the shim delegate for set_Server method.
            /// </summary>
            public static FakesDelegates.Action<MySqlConnectionStringBuilder, string> ServerSetString
            {
                // set_Server for every builder.
                [ShimMethod("set_Server", BindingFlags.Instance | BindingFlags.Public)]
                set 
                {
                    // The delegate receives the builder and the assigned string.
                    ShimRuntime.SetShimPublicInstance(value, typeof(MySqlConnectionStringBuilder), null, "set_Server", typeof(void), typeof(string));
                }
            }
            
            /// <summary>
            /// Sets the shim delegate for SetValue method.
            /// </summary>
            public static FakesDelegates.Action<MySqlConnectionStringBuilder, string, object> SetValueStringObject
            {
                // Non-public SetValue for every builder.
                [ShimMethod("SetValue", BindingFlags.Instance | BindingFlags.NonPublic)]
                set 
                {
                    // NonPublic registration, null instance; the type list gives void, then
                    // string, then object.
                    ShimRuntime.SetShimNonPublicInstance(value, typeof(MySqlConnectionStringBuilder), null, "SetValue", typeof(void), typeof(string), typeof(object));
                }
            }
            
            /// <summary>
            /// Sets the shim delegate for get_SharedMemoryName method.
            /// </summary>
            public static FakesDelegates.Func<MySqlConnectionStringBuilder, string> SharedMemoryNameGet
            {
                // get_SharedMemoryName for every builder.
                [ShimMethod("get_SharedMemoryName", BindingFlags.Instance | BindingFlags.Public)]
                set 
                {
                    // Type-wide string getter.
                    ShimRuntime.SetShimPublicInstance(value, typeof(MySqlConnectionStringBuilder), null, "get_SharedMemoryName", typeof(string));
                }
            }
            
            /// <summary>
            /// Sets the shim delegate for set_SharedMemoryName method.
            /// </summary>
            public static FakesDelegates.Action<MySqlConnectionStringBuilder, string> SharedMemoryNameSetString
            {
                // set_SharedMemoryName for every builder.
                [ShimMethod("set_SharedMemoryName", BindingFlags.Instance | BindingFlags.Public)]
                set 
                {
                    // Receiver and string for each assignment.
                    ShimRuntime.SetShimPublicInstance(value, typeof(MySqlConnectionStringBuilder), null, "set_SharedMemoryName", typeof(void), typeof(string));
                }
            }
            
            /// <summary>
            /// Sets the shim delegate for get_TreatBlobsAsUTF8 method.
            /// </summary>
            public static FakesDelegates.Func<MySqlConnectionStringBuilder, bool> TreatBlobsAsUTF8Get
            {
                // get_TreatBlobsAsUTF8 for every builder.
                [ShimMethod("get_TreatBlobsAsUTF8", BindingFlags.Instance | BindingFlags.Public)]
                set 
                {
                    // Null-instance bool getter.
                    ShimRuntime.SetShimPublicInstance(value, typeof(MySqlConnectionStringBuilder), null, "get_TreatBlobsAsUTF8", typeof(bool));
                }
            }
            
            /// <summary>
            /// Sets the shim delegate for set_TreatBlobsAsUTF8 method.
            /// </summary>
            public static FakesDelegates.Action<MySqlConnectionStringBuilder, bool> TreatBlobsAsUTF8SetBoolean
            {
                // set_TreatBlobsAsUTF8 for every builder.
                [ShimMethod("set_TreatBlobsAsUTF8", BindingFlags.Instance | BindingFlags.Public)]
                set 
                {
                    // The delegate receives the builder and the assigned bool.
                    ShimRuntime.SetShimPublicInstance(value, typeof(MySqlConnectionStringBuilder), null, "set_TreatBlobsAsUTF8", typeof(void), typeof(bool));
                }
            }
            
            /// <summary>
            /// Sets the shim delegate for get_TreatTinyAsBoolean method.
            /// </summary>
            public static FakesDelegates.Func<MySqlConnectionStringBuilder, bool> TreatTinyAsBooleanGet
            {
                // get_TreatTinyAsBoolean for every builder.
                [ShimMethod("get_TreatTinyAsBoolean", BindingFlags.Instance | BindingFlags.Public)]
                set 
                {
                    // Type-wide bool getter.
                    ShimRuntime.SetShimPublicInstance(value, typeof(MySqlConnectionStringBuilder), null, "get_TreatTinyAsBoolean", typeof(bool));
                }
            }
            
            /// <summary>
            /// Sets the shim delegate for set_TreatTinyAsBoolean method.
            /// </summary>
            public static FakesDelegates.Action<MySqlConnectionStringBuilder, bool> TreatTinyAsBooleanSetBoolean
            {
                // set_TreatTinyAsBoolean for every builder.
                [ShimMethod("set_TreatTinyAsBoolean", BindingFlags.Instance | BindingFlags.Public)]
                set 
                {
                    // Receiver and bool for each assignment.
                    ShimRuntime.SetShimPublicInstance(value, typeof(MySqlConnectionStringBuilder), null, "set_TreatTinyAsBoolean", typeof(void), typeof(bool));
                }
            }
            
            /// <summary>
            /// Sets the shim delegate for TryGetValue method.
            /// </summary>
            public static FakesDelegates.OutFunc<MySqlConnectionStringBuilder, string, object, bool> TryGetValueStringObjectOut
            {
                // TryGetValue for every builder. OutFunc lets the delegate set the out object
                // after receiving the builder and the key.
                [ShimMethod("TryGetValue", BindingFlags.Instance | BindingFlags.Public)]
                set 
                {
                    // The by-reference object type stands for the out parameter, exactly as in the
                    // instance-scoped version; here the instance is null.
                    ShimRuntime.SetShimPublicInstance(value, typeof(MySqlConnectionStringBuilder), null, "TryGetValue", typeof(bool), typeof(string), typeof(object).MakeByRefType());
                }
            }
            
            /// <summary>
            /// Sets the shim delegate for get_UseCompression method.
            /// </summary>
            public static FakesDelegates.Func<MySqlConnectionStringBuilder, bool> UseCompressionGet
            {
                // get_UseCompression for every builder.
                [ShimMethod("get_UseCompression", BindingFlags.Instance | BindingFlags.Public)]
                set 
                {
                    // Null-instance bool getter.
                    ShimRuntime.SetShimPublicInstance(value, typeof(MySqlConnectionStringBuilder), null, "get_UseCompression", typeof(bool));
                }
            }
            
            /// <summary>
            /// Sets the shim delegate for set_UseCompression method.
            /// </summary>
            public static FakesDelegates.Action<MySqlConnectionStringBuilder, bool> UseCompressionSetBoolean
            {
                // set_UseCompression for every builder.
                [ShimMethod("set_UseCompression", BindingFlags.Instance | BindingFlags.Public)]
                set 
                {
                    // Receiver and bool for each assignment.
                    ShimRuntime.SetShimPublicInstance(value, typeof(MySqlConnectionStringBuilder), null, "set_UseCompression", typeof(void), typeof(bool));
                }
            }
            
            /// <summary>
            /// Sets the shim delegate for get_UseOldSyntax method.
            /// </summary>
            public static FakesDelegates.Func<MySqlConnectionStringBuilder, bool> UseOldSyntaxGet
            {
                // get_UseOldSyntax for every builder.
                [ShimMethod("get_UseOldSyntax", BindingFlags.Instance | BindingFlags.Public)]
                set 
                {
                    // Type-wide bool getter.
                    ShimRuntime.SetShimPublicInstance(value, typeof(MySqlConnectionStringBuilder), null, "get_UseOldSyntax", typeof(bool));
                }
            }
            
            /// <summary>
            /// Sets the shim delegate for set_UseOldSyntax method.
            /// </summary>
            public static FakesDelegates.Action<MySqlConnectionStringBuilder, bool> UseOldSyntaxSetBoolean
            {
                // set_UseOldSyntax for every builder.
                [ShimMethod("set_UseOldSyntax", BindingFlags.Instance | BindingFlags.Public)]
                set 
                {
                    // The delegate receives the builder and the assigned bool.
                    ShimRuntime.SetShimPublicInstance(value, typeof(MySqlConnectionStringBuilder), null, "set_UseOldSyntax", typeof(void), typeof(bool));
                }
            }
            
            /// <summary>
            /// Sets the shim delegate for get_UsePerformanceMonitor method.
            /// </summary>
            public static FakesDelegates.Func<MySqlConnectionStringBuilder, bool> UsePerformanceMonitorGet
            {
                // get_UsePerformanceMonitor for every builder.
                [ShimMethod("get_UsePerformanceMonitor", BindingFlags.Instance | BindingFlags.Public)]
                set 
                {
                    // Null-instance bool getter.
                    ShimRuntime.SetShimPublicInstance(value, typeof(MySqlConnectionStringBuilder), null, "get_UsePerformanceMonitor", typeof(bool));
                }
            }
            
            /// <summary>
            /// Sets the shim delegate for set_UsePerformanceMonitor method.
            /// </summary>
            public static FakesDelegates.Action<MySqlConnectionStringBuilder, bool> UsePerformanceMonitorSetBoolean
            {
                // set_UsePerformanceMonitor for every builder.
                [ShimMethod("set_UsePerformanceMonitor", BindingFlags.Instance | BindingFlags.Public)]
                set 
                {
                    // Receiver and bool for each assignment.
                    ShimRuntime.SetShimPublicInstance(value, typeof(MySqlConnectionStringBuilder), null, "set_UsePerformanceMonitor", typeof(void), typeof(bool));
                }
            }
            
            /// <summary>
            /// Sets the shim delegate for get_UseProcedureBodies method.
            /// </summary>
            public static FakesDelegates.Func<MySqlConnectionStringBuilder, bool> UseProcedureBodiesGet
            {
                // get_UseProcedureBodies for every builder.
                [ShimMethod("get_UseProcedureBodies", BindingFlags.Instance | BindingFlags.Public)]
                set 
                {
                    // Type-wide bool getter.
                    ShimRuntime.SetShimPublicInstance(value, typeof(MySqlConnectionStringBuilder), null, "get_UseProcedureBodies", typeof(bool));
                }
            }
            
            /// <summary>
            /// Sets the shim delegate for set_UseProcedureBodies method.
            /// </summary>
            public static FakesDelegates.Action<MySqlConnectionStringBuilder, bool> UseProcedureBodiesSetBoolean
            {
                // set_UseProcedureBodies for every builder.
                [ShimMethod("set_UseProcedureBodies", BindingFlags.Instance | BindingFlags.Public)]
                set 
                {
                    // The delegate receives the builder and the assigned bool.
                    ShimRuntime.SetShimPublicInstance(value, typeof(MySqlConnectionStringBuilder), null, "set_UseProcedureBodies", typeof(void), typeof(bool));
                }
            }
            
            /// <summary>
            /// Sets the shim delegate for get_UseSSL method.
            /// </summary>
            public static FakesDelegates.Func<MySqlConnectionStringBuilder, bool> UseSSLGet
            {
                // Non-public UseSSL getter for every builder.
                [ShimMethod("get_UseSSL", BindingFlags.Instance | BindingFlags.NonPublic)]
                set 
                {
                    // NonPublic registration with a null instance, matching the attribute.
                    ShimRuntime.SetShimNonPublicInstance(value, typeof(MySqlConnectionStringBuilder), null, "get_UseSSL", typeof(bool));
                }
            }
            
            /// <summary>
            /// Sets the shim delegate for set_UseSSL method.
            /// </summary>
            public static FakesDelegates.Action<MySqlConnectionStringBuilder, bool> UseSSLSetBoolean
            {
                // Non-public UseSSL setter for every builder.
                [ShimMethod("set_UseSSL", BindingFlags.Instance | BindingFlags.NonPublic)]
                set 
                {
                    // NonPublic registration; the delegate receives the builder and the assigned
                    // bool.
                    ShimRuntime.SetShimNonPublicInstance(value, typeof(MySqlConnectionStringBuilder), null, "set_UseSSL", typeof(void), typeof(bool));
                }
            }
            
            /// <summary>
            /// Sets the shim delegate for get_UseUsageAdvisor method.
            /// </summary>
            public static FakesDelegates.Func<MySqlConnectionStringBuilder, bool> UseUsageAdvisorGet
            {
                // get_UseUsageAdvisor for every builder.
                [ShimMethod("get_UseUsageAdvisor", BindingFlags.Instance | BindingFlags.Public)]
                set 
                {
                    // Type-wide bool getter.
                    ShimRuntime.SetShimPublicInstance(value, typeof(MySqlConnectionStringBuilder), null, "get_UseUsageAdvisor", typeof(bool));
                }
            }
            
            /// <summary>
            /// Sets the shim delegate for set_UseUsageAdvisor method.
            /// </summary>
            public static FakesDelegates.Action<MySqlConnectionStringBuilder, bool> UseUsageAdvisorSetBoolean
            {
                // set_UseUsageAdvisor for every builder.
                [ShimMethod("set_UseUsageAdvisor", BindingFlags.Instance | BindingFlags.Public)]
                set 
                {
                    // Receiver and bool for each assignment.
                    ShimRuntime.SetShimPublicInstance(value, typeof(MySqlConnectionStringBuilder), null, "set_UseUsageAdvisor", typeof(void), typeof(bool));
                }
            }
            
            /// <summary>
            /// Sets the shim delegate for get_UserID method.
            /// </summary>
            public static FakesDelegates.Func<MySqlConnectionStringBuilder, string> UserIDGet
            {
                // get_UserID for every builder.
                [ShimMethod("get_UserID", BindingFlags.Instance | BindingFlags.Public)]
                set 
                {
                    // Null-instance string getter.
                    ShimRuntime.SetShimPublicInstance(value, typeof(MySqlConnectionStringBuilder), null, "get_UserID", typeof(string));
                }
            }
            
            /// <summary>
            /// Sets the shim delegate for set_UserID method.
            /// </summary>
            public static FakesDelegates.Action<MySqlConnectionStringBuilder, string> UserIDSetString
            {
                // set_UserID for every builder, the last member of AllInstances.
                [ShimMethod("set_UserID", BindingFlags.Instance | BindingFlags.Public)]
                set 
                {
                    // The delegate receives the builder and the string assigned to UserID, for
                    // every builder of the type.
                    ShimRuntime.SetShimPublicInstance(value, typeof(MySqlConnectionStringBuilder), null, "set_UserID", typeof(void), typeof(string));
                }
            }
        }
    }
}
