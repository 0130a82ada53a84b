using System.Runtime.CompilerServices;

[assembly: InternalsVisibleTo("044_GaltarixObroVia.Tests")]
