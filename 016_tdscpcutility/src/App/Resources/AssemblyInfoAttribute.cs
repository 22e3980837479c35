/*
 * Declares an attribute whose constructor takes one string and keeps nothing.
 */
namespace App.Resources
{
    class AssemblyInfoAttribute : System.Attribute
    {
        public AssemblyInfoAttribute(string str) { }
    }
}
