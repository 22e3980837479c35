/*
 * Defines an attribute that takes one string but never stores it.
 */
using System;

namespace WebExpress.Internal
{
    internal class AssemblyInfoAttribute : Attribute
    {
        public AssemblyInfoAttribute(string str)
        {
        }
    }
}
