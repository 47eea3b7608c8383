// The tests (tests/CSharp.Tests) reach the internal view model, teachers and scanners.
[assembly: System.Runtime.CompilerServices.InternalsVisibleTo("CSharp.Tests")]
