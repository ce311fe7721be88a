// Part of the stand-in for the Visual Studio IDE. Hands the host's plain classes out as the real
// EnvDTE, EnvDTE80, CommandBars and Shell interop interfaces: each interface call is forwarded by
// name (a property's get_X/set_X, an indexer's get_Item, an event's add_X) to the plain object.
using System;
using System.Collections;
using System.Linq;
using System.Reflection;
using System.Runtime.CompilerServices;
using System.Runtime.ExceptionServices;

namespace VelmeNex.StrataFrame.Host
{
    /// <summary>The interface a plain stand-in class is handed out as.</summary>
    [AttributeUsage(AttributeTargets.Class)]
    public sealed class FaceAttribute : Attribute
    {
        public FaceAttribute(Type face) { Face = face; }
        public Type Face { get; private set; }
    }

    /// <summary>The IDE object is both EnvDTE.DTE (what Globals.DTE answers) and DTE2.</summary>
    public interface IdeFace : EnvDTE.DTE, EnvDTE80.DTE2
    {
    }

    public class Forward : DispatchProxy
    {
        private static readonly ConditionalWeakTable<object, object> _proxies = new ConditionalWeakTable<object, object>();
        private static readonly MethodInfo _create = typeof(DispatchProxy).GetMethod("Create");

        public object Target { get; private set; }

        public static T As<T>(object target)
        {
            return (T)Wrap(target, typeof(T));
        }

        /// <summary>Wraps a plain stand-in in its face (one proxy per object); anything else passes as is.</summary>
        public static object Wrap(object value, Type declared)
        {
            if (value == null || value is Forward) return value;
            FaceAttribute face = value.GetType().GetCustomAttribute<FaceAttribute>();
            if (face == null) return value;
            return _proxies.GetValue(value, v =>
            {
                Forward proxy = (Forward)_create.MakeGenericMethod(face.Face, typeof(Forward)).Invoke(null, null);
                proxy.Target = v;
                return proxy;
            });
        }

        /// <summary>The plain object behind a proxy, or the value itself.</summary>
        public static object Unwrap(object value)
        {
            Forward proxy = value as Forward;
            return proxy == null ? value : proxy.Target;
        }

        /// <summary>Enumerates plain stand-ins as their faces, for the collections' GetEnumerator.</summary>
        public static IEnumerator Each(IEnumerable items)
        {
            return items.Cast<object>().Select(i => Wrap(i, typeof(object))).ToList().GetEnumerator();
        }

        protected override object Invoke(MethodInfo method, object[] args)
        {
            MethodInfo target = Target.GetType().GetMethods()
                .FirstOrDefault(m => m.Name == method.Name && m.GetParameters().Length == args.Length);
            if (target == null)
                throw new NotImplementedException("The IDE stand-in does not answer " + method.DeclaringType.Name + "." + method.Name);
            ParameterInfo[] parameters = target.GetParameters();
            object[] plainArgs = new object[args.Length];
            for (int i = 0; i < args.Length; i++)
                plainArgs[i] = args[i] == Missing.Value ? null
                    : parameters[i].ParameterType.IsInstanceOfType(args[i]) ? args[i] : Unwrap(args[i]);
            try
            {
                return Wrap(target.Invoke(Target, plainArgs), method.ReturnType);
            }
            catch (TargetInvocationException ex)
            {
                ExceptionDispatchInfo.Capture(ex.InnerException).Throw();
                throw;
            }
        }
    }
}
