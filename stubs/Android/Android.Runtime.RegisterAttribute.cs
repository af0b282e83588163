// Stand-in for the Android host: names the Java type or member a managed type or member binds, and its connector.
using System;

namespace Android.Runtime
{
    [AttributeUsage (AttributeTargets.Class | AttributeTargets.Interface | AttributeTargets.Method | AttributeTargets.Constructor, Inherited = false)]
    public sealed class RegisterAttribute : Attribute
    {
        public RegisterAttribute (string name) { Name = name; }

        public RegisterAttribute (string name, string signature, string connector)
        {
            Name = name;
            Signature = signature;
            Connector = connector;
        }

        public string Name { get; }
        public string Signature { get; }
        /// <summary>For a method, "GetXxxHandler[:Type, Assembly]"; for an interface, its invoker type.</summary>
        public string Connector { get; }
        public bool DoNotGenerateAcw { get; set; }
    }
}
