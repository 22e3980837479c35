using System;

namespace WebExpress.Internal
{
    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0")]
    [System.Diagnostics.DebuggerNonUserCodeAttribute()]
    [System.Runtime.CompilerServices.CompilerGeneratedAttribute()]
    internal sealed class ResourceStrings
    {

        private static System.Resources.ResourceManager _resourceMan;

        private static System.Globalization.CultureInfo _resourceCulture;

        [global::System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")]
        internal ResourceStrings()
        {
        }

        [global::System.ComponentModel.EditorBrowsableAttribute(global::System.ComponentModel.EditorBrowsableState.Advanced)]
        internal static System.Resources.ResourceManager ResourceManager
        {
            get
            {
                if ((_resourceMan == null))
                {
                    System.Resources.ResourceManager temp = new System.Resources.ResourceManager(System.Text.Encoding.UTF8.GetString(System.Convert.FromBase64String("V2ViRXhwcmVzcyU=")), typeof(ResourceStrings).Assembly);
                    _resourceMan = temp;
                }
                return _resourceMan;
            }
        }

        [global::System.ComponentModel.EditorBrowsableAttribute(global::System.ComponentModel.EditorBrowsableState.Advanced)]
        internal static System.Globalization.CultureInfo Culture
        {
            get
            {
                return _resourceCulture;
            }
            set
            {
                _resourceCulture = value;
            }
        }

        internal static string LocalizedMessage
        {
            get
            {
                return ResourceManager.GetString("Key1", _resourceCulture);
            }
        }

        internal static string K2
        {
            get
            {
                return ResourceManager.GetString("K2", _resourceCulture);
            }
        }

        internal static string K21
        {
            get
            {
                return ResourceManager.GetString("K21", _resourceCulture);
            }
        }

        internal static string K54
        {
            get
            {
                return ResourceManager.GetString("K54", _resourceCulture);
            }
        }

    }
}
