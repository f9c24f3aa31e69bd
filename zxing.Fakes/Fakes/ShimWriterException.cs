/*
 * Lets tests replace the constructors of ZXing.WriterException and redirect its ISerializable
 * members through a shim instance. Each constructor overload is picked by its parameter type list
 * and gets an Action that receives the object under construction, so test code runs in place of
 * the real constructor body. A type-wide behavior, set through Behavior or the BehaveAs methods,
 * covers every member left without a delegate.
 */
namespace ZXing.Fakes
{
    using System;
    using System.Diagnostics;
    using System.Runtime.Serialization;
    using Microsoft.QualityTools.Testing.Fakes;
    using Microsoft.QualityTools.Testing.Fakes.Shims;
    
    
    /// <summary>Shim type for ZXing.WriterException</summary>
    [ShimClass(typeof(global::ZXing.WriterException))]
    [DebuggerDisplay("Shim de WriterException")]
    [DebuggerNonUserCode()]
    public class ShimWriterException : Microsoft.QualityTools.Testing.Fakes.Shims.ShimBase<global::ZXing.WriterException>
    {
        
        public ShimWriterException()
        {
        }
        
        /// <summary>
        /// Wraps an existing exception, so detours bound through this shim affect only that one
        /// instance.
        /// </summary>
        public ShimWriterException(global::ZXing.WriterException instance) : 
                base(instance)
        {
        }
        
        /// <summary>Sets the shim behavior to the current proxy behavior.</summary>
        public static void BehaveAsCurrent()
        {
            ShimWriterException.Behavior = Microsoft.QualityTools.Testing.Fakes.Shims.ShimBehaviors.CurrentProxy;
        }
        
        /// <summary>Sets the shim behavior to notimplemented.</summary>
        public static void BehaveAsNotImplemented()
        {
            // After this, constructors without a delegate throw when a WriterException is created
            // inside the shims context.
            ShimWriterException.Behavior = Microsoft.QualityTools.Testing.Fakes.Shims.ShimBehaviors.NotImplemented;
        }

        /// <summary>Gets or sets the shim behavior.</summary>
        public static Microsoft.QualityTools.Testing.Fakes.Shims.IShimBehavior Behavior
        {
            set
            {
                // Attaching to the type applies the behavior to every WriterException member with
                // no delegate of its own.
                Microsoft.QualityTools.Testing.Fakes.Shims.ShimBehaviors.AttachToType(typeof(global::ZXing.WriterException), value);
            }
        }
        
        /// <summary>Binds the shim instance to an existing target.</summary>
        /// <param name="target">The instance to bind the shim instance to.</param>
        /// <returns>The shim instance.</returns>
        public ShimWriterException Bind(global::System.Runtime.Serialization.ISerializable target)
        {
            // The target is checked before binding, so a null target fails here with an
            // ArgumentNullException naming the parameter instead of failing inside the runtime.
            if ((target == null))
            {
                throw new System.ArgumentNullException("target");
            }
            // Binding routes the shimmed exception's ISerializable interface members to target.
            // Returning this lets several Bind calls be chained.
            Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.Bind<global::ZXing.WriterException, ShimWriterException, global::System.Runtime.Serialization.ISerializable>(this, target);
            return this;
        }
        
        /// <summary>Gets or sets the behavior of the specified method.</summary>
        public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::ZXing.WriterException> Constructor
        {
            [ShimMethod(".ctor", 20)]
            set
            {
                // The empty Type array selects the parameterless constructor, so the Action
                // receives only the new instance.
                Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::ZXing.WriterException), null, ".ctor", typeof(void), new System.Type[0]);
            }
        }
        
        /// <summary>Gets or sets the behavior of the specified method.</summary>
        public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::ZXing.WriterException, string> ConstructorString
        {
            [ShimMethod(".ctor", 20)]
            set
            {
                // The single string parameter selects the message constructor. The Action receives
                // the instance first and then the message.
                Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::ZXing.WriterException), null, ".ctor", typeof(void), new System.Type[] {
                    typeof(string)});
            }
        }
        
        /// <summary>Gets or sets the behavior of the specified method.</summary>
        public static global::Microsoft.QualityTools.Testing.Fakes.FakesDelegates.Action<global::ZXing.WriterException, string, System.Exception> ConstructorStringException
        {
            [ShimMethod(".ctor", 20)]
            set
            {
                // The (string, Exception) list selects the inner-exception overload. The Action
                // receives the instance, the message and the inner exception in that order.
                Microsoft.QualityTools.Testing.Fakes.Shims.ShimRuntime.SetShimPublicInstance(value, typeof(global::ZXing.WriterException), null, ".ctor", typeof(void), new System.Type[] {
                        typeof(string),
                        typeof(System.Exception)});
            }
        }
    }
}
