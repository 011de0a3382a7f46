// Stand-in for the Ninject dependency injection container (not served): a kernel that holds
// bindings made with Bind<T>().To<TImplementation>() or .ToMethod(...), and builds any other
// concrete class through its public constructor, resolving each parameter the same way.
using System;
using System.Collections.Generic;
using System.Linq;
using Ninject.Activation;

namespace Ninject
{
    public interface IKernel
    {
        BindingBuilder<T> Bind<T>();

        /// <summary>The last binding's instance, or a built concrete class; null when neither is possible.</summary>
        object TryGet(Type service);

        IEnumerable<object> GetAll(Type service);
    }

    public class StandardKernel : IKernel, IContext
    {
        readonly Dictionary<Type, List<Func<IContext, object>>> bindings = new Dictionary<Type, List<Func<IContext, object>>>();

        public IKernel Kernel { get { return this; } }

        public BindingBuilder<T> Bind<T>()
        {
            List<Func<IContext, object>> list;
            if (!bindings.TryGetValue(typeof(T), out list)) bindings[typeof(T)] = list = new List<Func<IContext, object>>();
            return new BindingBuilder<T>(list, this);
        }

        public object TryGet(Type service)
        {
            List<Func<IContext, object>> list;
            if (bindings.TryGetValue(service, out list)) return list.Last()(this);
            return Build(service);
        }

        public IEnumerable<object> GetAll(Type service)
        {
            List<Func<IContext, object>> list;
            return bindings.TryGetValue(service, out list) ? list.Select(b => b(this)).ToList() : new List<object>();
        }

        internal object Build(Type type)
        {
            if (!type.IsClass || type.IsAbstract || type.ContainsGenericParameters || type == typeof(string)) return null;
            foreach (var ctor in type.GetConstructors().OrderByDescending(c => c.GetParameters().Length))
            {
                var args = ctor.GetParameters().Select(p => TryGet(p.ParameterType)).ToArray();
                if (args.All(a => a != null)) return ctor.Invoke(args);
            }
            return null;
        }
    }

    public class BindingBuilder<T>
    {
        readonly List<Func<IContext, object>> list;
        readonly StandardKernel kernel;

        internal BindingBuilder(List<Func<IContext, object>> list, StandardKernel kernel)
        {
            this.list = list;
            this.kernel = kernel;
        }

        public void To<TImplementation>() where TImplementation : T
        {
            list.Add(ctx => kernel.Build(typeof(TImplementation)));
        }

        public void ToMethod(Func<IContext, T> method)
        {
            list.Add(ctx => method(ctx));
        }
    }
}

namespace Ninject.Activation
{
    /// <summary>What a ToMethod binding is given: the kernel that resolves it.</summary>
    public interface IContext
    {
        IKernel Kernel { get; }
    }
}
