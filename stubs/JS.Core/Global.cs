// Stand-in for the maker's shared library JS.Core: only the members that this project calls.
using System;
using System.Collections.Generic;
using JS.Core.Sql;

namespace JS.Core
{
    /// <summary>
    /// Maps each registered service type to a factory; Get throws InvalidOperationException for an
    /// unregistered type, and Storage stays null until it is set.
    /// </summary>
    public static class Global
    {
        public static ServiceLocator Sl { get; } = new ServiceLocator();

        public static SqlHelper Storage { get; set; }
    }

    public class ServiceLocator
    {
        private readonly Dictionary<Type, Func<object>> factories = new Dictionary<Type, Func<object>>();

        public void Register<TService, TImpl>(bool singleton) where TImpl : TService, new()
        {
            if (singleton)
            {
                var lazy = new Lazy<object>(() => new TImpl());
                factories[typeof(TService)] = () => lazy.Value;
            }
            else
                factories[typeof(TService)] = () => new TImpl();
        }

        public void Register<T>(T instance, bool singleton)
        {
            factories[typeof(T)] = () => instance;
        }

        public T Get<T>()
        {
            if (!factories.TryGetValue(typeof(T), out var factory))
                throw new InvalidOperationException(typeof(T).FullName + " is not registered");
            return (T)factory();
        }
    }
}
