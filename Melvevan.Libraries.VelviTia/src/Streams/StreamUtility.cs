/*
 * Extension methods that copy one stream to another in chunks while reporting progress and
 * checking a cancellation token. Every overload forwards to the full method. It passes 0 to pick
 * the default buffer size and, where no length is given, 0 so the length is taken from the source.
 */
using System;
using System.Threading.Tasks;
using System.IO;

namespace Melvevan.Libraries.VelviTia.Streams
{
    public static class StreamUtility
    {
        /// <summary>
        /// 80 KiB, used when the caller passes a buffer size of 0.
        /// </summary>
        private const int DEFAULTBUFFERSIZE = 1024 * 80;

        public static async Task CopyToAsync(this Stream source, long sourceLength, Stream destination, int bufferSize, CopyToProgress progress, System.Threading.CancellationToken cancellationToken)
        {
            if (bufferSize == 0)
                bufferSize = DEFAULTBUFFERSIZE ;

            Byte[] buffer = new byte[bufferSize];

            // A length of 0 means unknown. The remaining byte count is read from the source where
            // possible. If Length or Position throws, it stays 0, so progress reports carry 0 as
            // the total.
            if (sourceLength == 0)
            {
                try
                {
                    sourceLength = source.Length - source.Position;
                }
                catch (Exception)
                {
                    sourceLength = 0;
                }
            }
            long totalBytesCopied = 0;

            progress?.Report((totalBytesCopied, sourceLength, StreamStateEnum.Start));

            // Starts nonzero so the loop runs at least once.
            int bytesRead = -1;

            while (bytesRead != 0 && !cancellationToken.IsCancellationRequested)
            {
                bytesRead = await source.ReadAsync(buffer, 0, buffer.Length);

                // The token is checked only between chunks. It is not passed to ReadAsync or
                // WriteAsync, so a chunk already in progress still finishes.
                if (bytesRead == 0 || cancellationToken.IsCancellationRequested)
                {
                    break;
                }

                await destination.WriteAsync(buffer, 0, bytesRead);

                totalBytesCopied += bytesRead;

                progress?.Report((totalBytesCopied, sourceLength, StreamStateEnum.Progress));
            }

            // An empty source gets only the Start report. A cancelled copy that moved some bytes
            // still gets Complete before the exception below.
            if (0 < totalBytesCopied)
            {
                progress?.Report((totalBytesCopied, sourceLength, StreamStateEnum.Complete));
            }

            cancellationToken.ThrowIfCancellationRequested();
        }

        public static Task CopyToAsync(this Stream source, long sourceLength, Stream destination, CopyToProgress progress, System.Threading.CancellationToken cancellationToken)
        {
            return CopyToAsync(source, sourceLength, destination, 0, progress, cancellationToken);
        }

        public static Task CopyToAsync(this Stream source, System.IO.Stream destination, CopyToProgress progress, System.Threading.CancellationToken cancellationToken)
        {
            return CopyToAsync(source, 0, destination, 0, progress, cancellationToken);
        }

        public static Task CopyToAsync(this Stream source, long sourceLength, Stream destination, CopyToProgress progress)
        {
            return CopyToAsync(source, sourceLength, destination, 0, progress, System.Threading.CancellationToken.None);
        }

        public static Task CopyToAsync(this Stream source, Stream destination, CopyToProgress progress)
        {
            return CopyToAsync(source, 0, destination, 0, progress, System.Threading.CancellationToken.None);
        }
    }
}
