using System;

namespace DraveTraLibrary
{
    /// <summary>The name a setting was stored under before it got its current property name.</summary>
    [AttributeUsage(AttributeTargets.Property)]
    public class LegacyRegistryNameAttribute : Attribute
    {
        public LegacyRegistryNameAttribute(string name)
        {
            Name = name;
        }

        public string Name { get; private set; }
    }
}
