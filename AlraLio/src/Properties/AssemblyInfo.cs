using System.Runtime.CompilerServices;

// The tests load the plugin as the host does and then reach its internal classes.
[assembly: InternalsVisibleTo("AlraLio.Tests")]
