/*
 * Maps each type to one service object, stored under its compile-time type and found only by that
 * exact type, or null if absent.
 */
using System;
using System.Collections.Generic;

namespace RadTPro
{
    public class ServiceContainer : IServiceProvider
    {
        private Dictionary<Type, object> services = new Dictionary<Type, object>();

        public void AddService<T>(T service)
        {
            // Dictionary.Add throws when the same T is registered twice.
            services.Add(typeof(T), service);
        }

        #region IServiceProvider Members

        public object GetService(Type serviceType)
        {
            object result = null;
            services.TryGetValue(serviceType, out result);
            return result;
        }

        #endregion
    }
}
