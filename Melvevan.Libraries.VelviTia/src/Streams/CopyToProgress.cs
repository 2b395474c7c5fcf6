/*
 * Progress sink for StreamUtility.CopyToAsync: bytes copied, total bytes and the stream state.
 */
using System;

namespace Melvevan.Libraries.VelviTia.Streams;

public class CopyToProgress : Progress<(long BytesCopied, long TotalBytes, StreamStateEnum State)>
{
    public CopyToProgress(Action<(long BytesCopied, long TotalBytes, StreamStateEnum State)> handler) : base(handler) { }

    public void Report((long BytesCopied, long TotalBytes, StreamStateEnum State) value) => OnReport(value);
}
