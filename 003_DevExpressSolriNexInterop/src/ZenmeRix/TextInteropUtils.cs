using DevExpress.ZenmeRix.Common;

namespace DevExpress.ZenmeRix.Interop
{
    // The host's text buffer, view and layer calls as the plug-in core makes them: each answers
    // its value, or no value when the host's call fails (or there is no buffer, view or layer).
    // Lines and indexes count from 0, as the host's do.

    public static class TextBufferUtils
    {
        public static Option<int> GetSize(IVsTextLines buffer)
        {
            int length;
            if (buffer == null || buffer.GetSize(out length) < 0)
                return Option<int>.None;
            return Option.Some(length);
        }

        public static Option<int> GetLastLine(IVsTextLines buffer)
        {
            int line, index;
            if (buffer == null || buffer.GetLastLineIndex(out line, out index) < 0)
                return Option<int>.None;
            return Option.Some(line);
        }

        public static Option<int> GetLineLength(IVsTextLines buffer, int line)
        {
            int length;
            if (buffer == null || buffer.GetLengthOfLine(line, out length) < 0)
                return Option<int>.None;
            return Option.Some(length);
        }

        /// <summary>
        /// The line's text without its line terminator.
        /// </summary>
        public static Option<string> GetLineText(IVsTextLines buffer, int line)
        {
            Option<int> length = GetLineLength(buffer, line);
            string text;
            if (length.IsNone || buffer.GetLineText(line, 0, line, length.Value, out text) < 0)
                return Option<string>.None;
            return Option.Some(text);
        }

        public static Option<int> GetPositionOfLineIndex(IVsTextLines buffer, int line, int index)
        {
            int position;
            if (buffer == null || buffer.GetPositionOfLineIndex(line, index, out position) < 0)
                return Option<int>.None;
            return Option.Some(position);
        }

        /// <summary>
        /// The line and index of a position in the buffer.
        /// </summary>
        public static Option<Tuple<int, int>> GetLineIndexOfPosition(IVsTextLines buffer, int position)
        {
            int line, index;
            if (buffer == null || buffer.GetLineIndexOfPosition(position, out line, out index) < 0)
                return Option<Tuple<int, int>>.None;
            return Option.Some(Tuple.New(line, index));
        }

        /// <summary>
        /// A marker of the given type that starts and ends at the line and index.
        /// </summary>
        public static Option<IVsTextLineMarker> CreateLineMarker(IVsTextLines buffer, int markerType, int line, int index, IVsTextMarkerClient client)
        {
            IVsTextLineMarker[] marker = new IVsTextLineMarker[1];
            if (buffer == null || buffer.CreateLineMarker(markerType, line, index, line, index, client, marker) < 0 || marker[0] == null)
                return Option<IVsTextLineMarker>.None;
            return Option.Some(marker[0]);
        }

        /// <summary>
        /// The kind of line terminator that ends the line.
        /// </summary>
        public static Option<EOLTYPE> GetEolType(IVsTextLines buffer, int line)
        {
            LINEDATA[] data = new LINEDATA[1];
            if (buffer == null || buffer.GetLineData(line, data, null) < 0)
                return Option<EOLTYPE>.None;
            EOLTYPE result = data[0].iEolType;
            buffer.ReleaseLineData(data);
            return Option.Some(result);
        }
    }

    public static class TextViewUtils
    {
        public static Option<IVsTextLines> GetBuffer(IVsTextView view)
        {
            IVsTextLines buffer;
            if (view == null || view.GetBuffer(out buffer) < 0 || buffer == null)
                return Option<IVsTextLines>.None;
            return Option.Some(buffer);
        }

        /// <summary>
        /// The layer the view shows (with hidden and synthetic text applied).
        /// </summary>
        public static Option<IVsTextLayer> GetTopLayer(IVsTextView view)
        {
            IVsLayeredTextView layered = view as IVsLayeredTextView;
            IVsTextLayer layer;
            if (layered == null || layered.GetTopmostLayer(out layer) < 0 || layer == null)
                return Option<IVsTextLayer>.None;
            return Option.Some(layer);
        }

        /// <summary>
        /// The buffer position nearest to the line and column, with the number of virtual spaces
        /// past the line's end.
        /// </summary>
        public static Option<Tuple<int, int>> GetNearestPosition(IVsTextView view, int line, int column)
        {
            int position, virtualSpaces;
            if (view == null || view.GetNearestPosition(line, column, out position, out virtualSpaces) < 0)
                return Option<Tuple<int, int>>.None;
            return Option.Some(Tuple.New(position, virtualSpaces));
        }
    }

    public static class TextLayerUtils
    {
        public static Option<int> GetLineCount(IVsTextLayer layer)
        {
            int count;
            if (layer == null || layer.GetLineCount(out count) < 0)
                return Option<int>.None;
            return Option.Some(count);
        }

        /// <summary>
        /// A line and index of the layer as the base buffer's.
        /// </summary>
        public static Option<Tuple<int, int>> LocalLineIndexToBase(IVsTextLayer layer, int line, int index)
        {
            int baseLine, baseIndex;
            if (layer == null || layer.LocalLineIndexToBase(line, index, out baseLine, out baseIndex) < 0)
                return Option<Tuple<int, int>>.None;
            return Option.Some(Tuple.New(baseLine, baseIndex));
        }

        /// <summary>
        /// A line and index of a deeper layer as this layer's.
        /// </summary>
        public static Option<Tuple<int, int>> DeeperLayerLineIndexToLocal(IVsTextLayer layer, DeeperLayerLineIndexToLocalFlags flags, IVsTextLayer deeperLayer, int line, int index)
        {
            int localLine, localIndex;
            if (layer == null || layer.DeeperLayerLineIndexToLocal((uint)flags, deeperLayer, line, index, out localLine, out localIndex) < 0)
                return Option<Tuple<int, int>>.None;
            return Option.Some(Tuple.New(localLine, localIndex));
        }
    }
}
