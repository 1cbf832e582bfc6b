using System.Collections;

namespace DevExpress.SolriNex.Core
{
	/// <summary>
	/// A point of the comparison graph: Line source lines and Column destination lines are behind it.
	/// </summary>
	public class PathPoint
	{
		int _Line;
		int _Column;

		public PathPoint(int line, int column)
		{
			_Line = line;
			_Column = column;
		}

		public int Line { get { return _Line; } }
		public int Column { get { return _Column; } }
	}

	/// <summary>
	/// A walk through the comparison graph from its origin to its far corner, one line at a time:
	/// down deletes a source line, right adds a destination line, a diagonal keeps a line both share.
	/// </summary>
	public class GraphPath
	{
		ArrayList _PathElements = new ArrayList();
		int _SharedLines;

		internal void Add(PathPoint point)
		{
			if (_PathElements.Count > 0)
			{
				PathPoint last = (PathPoint)_PathElements[_PathElements.Count - 1];
				if (point.Line > last.Line && point.Column > last.Column)
					_SharedLines++;
			}
			_PathElements.Add(point);
		}

		public ArrayList PathElements { get { return _PathElements; } }
		public int ElementsCount { get { return _PathElements.Count; } }
		/// <summary>
		/// The diagonal steps: the lines kept unchanged.
		/// </summary>
		public int SharedLines { get { return _SharedLines; } }
	}

	public class GraphPathCollection : CollectionBase
	{
		public int Add(GraphPath path)
		{
			return InnerList.Add(path);
		}

		public GraphPath this[int index]
		{
			get { return (GraphPath)InnerList[index]; }
		}

		/// <summary>
		/// The path that keeps the most lines; the first of them when several keep as many.
		/// </summary>
		public GraphPath GetLongestPath()
		{
			GraphPath result = null;
			foreach (GraphPath path in InnerList)
				if (result == null || path.SharedLines > result.SharedLines)
					result = path;
			return result;
		}

		/// <summary>
		/// Takes a graph of (source lines + 1) rows of (destination lines + 1) cells, where cell
		/// [i][j] is 1 when source line i-1 equals destination line j-1, and finds a path that keeps
		/// the most lines (a longest common subsequence); at a tie a source line is deleted before a
		/// destination line is added.
		/// </summary>
		public static GraphPathCollection FillLongestPaths(int[][] graph)
		{
			GraphPathCollection result = new GraphPathCollection();
			if (graph == null || graph.Length == 0)
				return result;
			int lines = graph.Length - 1;
			int columns = graph[0].Length - 1;
			// kept[i][j]: the most lines a path from point (i, j) to the far corner keeps.
			int[][] kept = new int[lines + 1][];
			for (int i = lines; i >= 0; i--)
			{
				kept[i] = new int[columns + 1];
				for (int j = columns; j >= 0; j--)
				{
					if (i == lines || j == columns)
						kept[i][j] = 0;
					else if (graph[i + 1][j + 1] == 1)
						kept[i][j] = 1 + kept[i + 1][j + 1];
					else
						kept[i][j] = System.Math.Max(kept[i + 1][j], kept[i][j + 1]);
				}
			}
			GraphPath path = new GraphPath();
			int line = 0;
			int column = 0;
			path.Add(new PathPoint(line, column));
			while (line < lines || column < columns)
			{
				if (line < lines && column < columns && graph[line + 1][column + 1] == 1 && kept[line][column] == 1 + kept[line + 1][column + 1])
				{
					line++;
					column++;
				}
				else if (column == columns || (line < lines && kept[line + 1][column] >= kept[line][column + 1]))
					line++;
				else
					column++;
				path.Add(new PathPoint(line, column));
			}
			result.Add(path);
			return result;
		}
	}
}
