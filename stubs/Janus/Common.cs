// Stand-in for the Janus namespaces the program imports: Janus.Windows.Common.Layouts (the
// JanusLayoutReference a designer adds to a grid layout) and the namespaces it imports without
// using a type from them (Janus.Windows.UI, Janus.Windows.EditControls,
// Janus.Windows.GridEX.EditControls, Janus.Data), which get one empty marker type each so that
// their Imports resolve.
using System.Collections.Generic;

namespace Janus.Windows.Common.Layouts
{
    /// <summary>An object (an image) a layout string refers to by path; the path is not kept.</summary>
    public class JanusLayoutReference
    {
        public JanusLayoutReference(string referencePath, object instance)
        {
            Instance = instance;
        }

        public object Instance { get; }
    }

    public class JanusLayoutReferenceCollection : List<JanusLayoutReference>
    {
    }
}

namespace Janus.Windows.UI { public static class ImportsOnly { } }
namespace Janus.Windows.EditControls { public static class ImportsOnly { } }
namespace Janus.Windows.GridEX.EditControls { public static class ImportsOnly { } }
namespace Janus.Data { public static class ImportsOnly { } }
