// Forwarding assembly for Mono: the types the NuGet Microsoft.Bcl.AsyncInterfaces defines live in Mono's mscorlib.
using System.Runtime.CompilerServices;
[assembly: TypeForwardedTo(typeof(System.IAsyncDisposable))]
[assembly: TypeForwardedTo(typeof(System.Collections.Generic.IAsyncEnumerable<>))]
[assembly: TypeForwardedTo(typeof(System.Collections.Generic.IAsyncEnumerator<>))]
[assembly: TypeForwardedTo(typeof(AsyncIteratorMethodBuilder))]
[assembly: TypeForwardedTo(typeof(AsyncIteratorStateMachineAttribute))]
[assembly: TypeForwardedTo(typeof(ConfiguredAsyncDisposable))]
[assembly: TypeForwardedTo(typeof(ConfiguredCancelableAsyncEnumerable<>))]
[assembly: TypeForwardedTo(typeof(EnumeratorCancellationAttribute))]
[assembly: TypeForwardedTo(typeof(System.Threading.Tasks.TaskAsyncEnumerableExtensions))]
[assembly: TypeForwardedTo(typeof(System.Threading.Tasks.Sources.ManualResetValueTaskSourceCore<>))]
