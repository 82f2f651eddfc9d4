using System;
using openglFramework.Geometry;
using System.Collections;
using System.IO;
using System.Drawing;
using System.Diagnostics;
using System.Drawing.Imaging;
using System.ComponentModel;
using System.Globalization;

namespace openglFramework.Standard
{
	/// <summary>
	/// Each row of vIndices names three rows of vertices; in AveragedByAngle mode each corner also
	/// has its own row of nIndices pointing into vertexNormals, so two triangles sharing a vertex
	/// can shade it differently.
	/// </summary>
	[Serializable]
	public class MeshSmooth : EntityProfessional
	{

		/// <summary>
		/// None gives one face normal per triangle; Averaged gives each vertex the mean of all
		/// adjacent face normals; AveragedByAngle averages only the faces within smoothingAngle of
		/// a reference face and keeps the other faces' own normals.
		/// </summary>
		public enum normalAveragingType {None, Averaged, AveragedByAngle};

		/// <summary>
		/// Standard OpenGL enum values, passed as plain ints to the gl wrapper.
		/// </summary>
		private const int GL_TRIANGLES = 0x0004;
		private const int GL_COMPILE = 0x1300;
		private const int GL_LIGHTING = 0x0B50;
		private const int GL_TEXTURE_2D = 0x0DE1;
		
        private normalAveragingType normalAveragingMode;
		protected float smoothingAngle;

		protected bool weld;
		protected float weldThreshold;
		protected int numNormals;
		protected int numVertices;
		protected int numTexCoords;
		protected int numTriangles;
		/// <summary>
		/// These write cursors are not serialized, so a deserialized mesh has them all at 0.
		/// </summary>
		[NonSerialized]
		protected int vIndex;
		[NonSerialized]
		protected int nIndex;
		[NonSerialized]
		protected int tIndex;
		[NonSerialized]
		protected int tcIndex;
		protected string name;
		/// <summary>
		/// In Averaged mode there is one row per vertex; in AveragedByAngle mode the row count is
		/// the number of distinct normals produced, and rows are reached through nIndices.
		/// </summary>
		protected float[,] vertexNormals; // numVertices*3
		protected float[,] faceNormals; // numTriangles*3
		/// <summary>
		/// AllocateTextureCoords creates this with two columns (u, v), and the draw code reads it
		/// at vertex indices, so it holds one row per vertex.
		/// </summary>
		protected float[,] textureCoords; // numVertices*3
		public int[,] vIndices; // numTriangles*3;
		/// <summary>
		/// Created only when normals were counted before AllocateMemory, or by
		/// CalculateAveragedNormalsByAngle.
		/// </summary>
		public int[,] nIndices; // numTriangles*3;
		
		/// <summary>
		/// Both are recomputed from scratch on every BuildDisplayLists call; before the first call
		/// they read 0.
		/// </summary>
		protected float totalArea;
		protected float totalVolume;
		/// <summary>
		/// Zero means no list has been generated yet, so a deserialized or duplicated mesh gets
		/// fresh list names on its next BuildDisplayLists.
		/// </summary>
		[NonSerialized]
		protected uint drawList;
		[NonSerialized]
		protected uint drawForShadowList;
		private uint textureName;
		private bool hasTexture = false;

		/// <summary>
		/// Defaults to angle-based smoothing at 89 degrees, no welding and a weld tolerance of 0.01
		/// per coordinate.
		/// </summary>
		public MeshSmooth()
		{
			vIndex = 0;
			tIndex = 0;
			nIndex = 0;
			tcIndex = 0;
			normalAveragingMode = normalAveragingType.AveragedByAngle;
			smoothingAngle = 89;
			weld = false;
			weldThreshold = 1e-2f;
			color = System.Drawing.Color.Bisque;
		}
		public MeshSmooth(normalAveragingType nat, bool weld, System.Drawing.Color color) : base(color)
		{
			vIndex = 0;
			tIndex = 0;
			nIndex = 0;
			tcIndex = 0;
			normalAveragingMode = nat;
			smoothingAngle = 89;
			this.weld = weld;
			weldThreshold = 1e-2f;
		}
		// public Properties
		
		public int nTriangles { get { return numTriangles; } }
		public int nVertices { get { return numVertices; } }
		public int nTexCoords { get { return numTexCoords; } }
		public int nNormals { get { return numNormals; } }

		public string Name { get { return name; } set { name = value; } }
		/// <summary>
		/// The setter recomputes normals and recompiles both display lists at once, so it needs
		/// geometry loaded and a current GL context.
		/// </summary>
		public normalAveragingType NormalsAveraging {
			get { return normalAveragingMode; }
			set 
			{
				normalAveragingMode = value;
				CalculateNormals();
				BuildDisplayLists();
			}
		}
		public bool Welded { get { return weld; } }
		public float WeldThresold { get { return weldThreshold; } }
		/// <summary>
		/// Recomputes the normals in the current mode; only AveragedByAngle uses the angle.
		/// </summary>
		public float SmoothingAngle 
		{
			get { return smoothingAngle; }
			set 
			{
				smoothingAngle = value;
				CalculateNormals();
				BuildDisplayLists();
			}
		}
		/// <summary>
		/// True once every triangle slot sized by the counts has been filled by ReadTriangle or
		/// AddTriangle.
		/// </summary>
		[Browsable(false)]
		public bool IsCompleted { get { return numTriangles == tIndex; } }
		public bool HasTexture { get { return hasTexture; } }

		/// <summary>
		/// Area and Volume are the sums taken during the last BuildDisplayLists.
		/// </summary>
		[CategoryAttribute("Mass")]
		public float Area { get { return totalArea; } }
		[CategoryAttribute("Mass")]
		public float Volume { get { return totalVolume; } }

		// Public Methodes
		public void ReadVertex(string line)
		{
			// Expects "v x y z" with single spaces between the numbers. For "v 1.5 2 -3", s
			// becomes "1.5 2 -3", the spaces fall at 3 and 5, and x, y and z are parsed from
			// "1.5", "2" and " -3". The invariant culture makes '.' the decimal mark whatever the
			// system locale.
			string str = line;
			string s;
			int spaceIndex1, spaceIndex2;
			float x, y, z;

			s = str.TrimStart(new char[] { 'v', ' ' });
			spaceIndex1 = s.IndexOf(' ');
			spaceIndex2 = s.IndexOf(' ', spaceIndex1 + 1);

			x = float.Parse(s.Substring(0, spaceIndex1), CultureInfo.InvariantCulture);
			y = float.Parse(s.Substring(spaceIndex1 + 1, spaceIndex2 - spaceIndex1 - 1), CultureInfo.InvariantCulture);
			// This substring keeps the space before z; float.Parse accepts leading white space by
			// default.
			z = float.Parse(s.Substring(spaceIndex2), CultureInfo.InvariantCulture);

			vertices[vIndex, 0] = x;
			vertices[vIndex, 1] = y;
			vertices[vIndex, 2] = z;
			vIndex++;
		}
		public void ReadNormal(string line)
		{
			// Same layout as ReadVertex, but for "vn" lines; it writes into vertexNormals, which
			// exists only if normals were counted before AllocateMemory.
			string str = line;
			string s;
			int spaceIndex1;
			int spaceIndex2;
			float u, v, w;
			
			s = str.TrimStart(new char[] {'v', 'n', ' '});
			spaceIndex1 = s.IndexOf(' ');
			spaceIndex2 = s.IndexOf(' ', spaceIndex1 + 1);
			
			u = float.Parse(s.Substring(0, spaceIndex1), CultureInfo.InvariantCulture);
			v = float.Parse(s.Substring(spaceIndex1 + 1, spaceIndex2 - spaceIndex1 - 1), CultureInfo.InvariantCulture);
			w = float.Parse(s.Substring(spaceIndex2), CultureInfo.InvariantCulture);
			
			vertexNormals[nIndex, 0] = u;
			vertexNormals[nIndex, 1] = v;
			vertexNormals[nIndex, 2] = w;
			nIndex++;		
		}
		
		public void ReadTriangle(string line, int vOffset, int nOffset)
		{
			// Reads the first three corner specs of an "f" line; a fourth spec is cut off at
			// spaceIndex3 and ignored. OBJ indices start at 1 and count across the whole file, so
			// one is subtracted along with the offsets to index this mesh's own arrays. For
			// example, "f 11 12 13" with vOffset 10 stores 0, 1, 2.
			string str = line;
			string s;
			int spaceIndex1;
			int spaceIndex2;
			int spaceIndex3;
			string subStr;
			int v, t, n;
			
			s = str.TrimStart(new char[] {'f', ' '});
			spaceIndex1 = s.IndexOf(' ');
			spaceIndex2 = s.IndexOf(' ', spaceIndex1 + 1);
			spaceIndex3 = s.IndexOf(' ', spaceIndex2 + 1);
			// v, t and n carry over between the three ReadTriplet calls, so a spec that lacks a
			// field leaves that variable at the previous spec's value. The texture index t is
			// parsed but never stored.
			v = t = n = 0;
			
			subStr = s.Substring(0, spaceIndex1);
			ReadTriplet(subStr, ref v, ref t, ref n);
			vIndices[tIndex, 0] = v - 1 - vOffset;
			if (numNormals > 0)
				nIndices[tIndex, 0] = n - 1 - nOffset;
			
			subStr = s.Substring(spaceIndex1 + 1, spaceIndex2 - spaceIndex1 - 1);
			ReadTriplet(subStr, ref v, ref t, ref n);
			vIndices[tIndex, 1] = v - 1 - vOffset;
			if (numNormals > 0)
				nIndices[tIndex, 1] = n - 1 - nOffset;
			
			// A line with exactly three specs has no third space, so the last spec runs to the end
			// of the string.
			if (spaceIndex3 == -1)
				subStr = s.Substring(spaceIndex2 + 1);
			else
				subStr = s.Substring(spaceIndex2 + 1, spaceIndex3 - spaceIndex2 - 1);
			ReadTriplet(subStr, ref v, ref t, ref n);
			vIndices[tIndex, 2] = v - 1 - vOffset;
			if (numNormals > 0)
				nIndices[tIndex, 2] = n - 1 - nOffset;
			
			tIndex++;
		}
		
		private void ReadTriplet(string s, ref int v, ref int t, ref int n)
		{
			
			// The "v//n" case must be tested before counting slashes, since it also has two
			// slashes but no texture field to parse.
			if (s.Contains("//"))
			{
				int doubleSlashIndex;
				// IndexOf finds the first slash of the pair, and skipping two characters lands on
				// the normal index.
				doubleSlashIndex = s.IndexOf('/');
				v = int.Parse(s.Substring(0, doubleSlashIndex));
				n = int.Parse(s.Substring(doubleSlashIndex + 1 + 1));
			}
			else if (CountSlashes(s) == 2)
			{
				int slash1Index, slash2Index;
				slash1Index = s.IndexOf('/');
				slash2Index = s.IndexOf('/', slash1Index + 1);
				v = int.Parse(s.Substring(0, slash1Index));
				t = int.Parse(s.Substring(slash1Index + 1, slash2Index - slash1Index - 1));
				n = int.Parse(s.Substring(slash2Index + 1));
			}
			else if (CountSlashes(s) == 1)
			{
				int slash1Index;
				slash1Index = s.IndexOf('/');
				v = int.Parse(s.Substring(0, slash1Index));
				t = int.Parse(s.Substring(slash1Index + 1));
			}
			else
			{
				v = int.Parse(s);
			}
		}
		
		private int CountSlashes(string s)
		{
			int nSlashes;
			
			nSlashes = 0;
			foreach (char c in s)
			{
				if (c == '/')
				nSlashes = nSlashes + 1;
			}
			
			return nSlashes;
		}
		
		/// <summary>
		/// Called once per counted line in a first pass, so AllocateMemory can size the arrays
		/// before the Read* methods fill them.
		/// </summary>
		public void IncreaseNumTriangles() { numTriangles++; }
		public void IncreaseNumVertices() { numVertices++; }
		public void IncreaseNumNormals() { numNormals++; }
		public void IncreaseNumTexCoords() { numTexCoords++; }
		
		public void SetMaterial(MeshSmoothMaterial mat)
		{
			// Diffuse components in 0..1 are scaled and truncated, so 0.5 becomes 127. A component
			// above 1 gives a value over 255, and Color.FromArgb throws ArgumentException for
			// that.
			color = System.Drawing.Color.FromArgb(255, 
				(int) (mat.diffuse[0] * 255),
				(int) (mat.diffuse[1] * 255),
				(int) (mat.diffuse[2] * 255));
			if (mat.texture != null)
			{
				hasTexture = true;
				// The texture's Name becomes the texture object bound in
				// BuildDrawWithTextureDisplayList.
				textureName = mat.texture.Name;
			}
		}
		
		public virtual void AllocateMemory()
		{
			// Sizes come from the Increase* counts. The cursors are not reset here, so this relies
			// on them still being at their starting 0.
			vertices = new float[numVertices, 3];
			vertices2D = new float[numVertices, 2];
			if (numNormals > 0)
			{
				vertexNormals = new float[numNormals, 3];
				nIndices = new int[numTriangles, 3];
			}
			vIndices = new int[numTriangles, 3];
		}
		
		public virtual void AllocateVertices(int numVertices)
		{
			// Resets only the vertex and normal cursors; normal storage is not allocated here.
			this.numVertices = numVertices;
			vertices = new float[numVertices, 3];
			vertices2D = new float[numVertices, 2];
			vIndex = 0;
			nIndex = 0;
		}

		public virtual void AllocateTextureCoords(int numTexCoords)
		{
			this.numTexCoords = numTexCoords;
			textureCoords = new float[numTexCoords, 2];
			tcIndex = 0;
		}
		
		public virtual void AllocateTriangles(int numTriangles)
		{
			// nIndices is not allocated here, so a mesh built this way gets it only from
			// CalculateAveragedNormalsByAngle.
			this.numTriangles = numTriangles;
			vIndices = new int[numTriangles, 3];
			tIndex = 0;
		}
	
		public void AddVertex(float x, float y, float z)
		{
			// Writing past the allocated count throws IndexOutOfRangeException.
			vertices[vIndex, 0] = x;
			vertices[vIndex, 1] = y;
			vertices[vIndex, 2] = z;
			vIndex++;
		}
		
		public void AddTriangle(int v1, int v2, int v3)
		{
			vIndices[tIndex, 0] = v1;
			vIndices[tIndex, 1] = v2;
			vIndices[tIndex, 2] = v3;
			tIndex++;
		}

		public void AddTextureCoords(float u, float v)
		{
			textureCoords[tcIndex, 0] = u;
			textureCoords[tcIndex, 1] = v;
			tcIndex++;
		}

		public void CalculateNormalsWithoutAveraging()
		{
			// Each normal comes from the triangle's corners in stored order and is normalized to
			// unit length. AveragedByAngle also relies on these being unit vectors for its angle
			// test.
			faceNormals = new float[numTriangles, 3];
			
			for (int i = 0; i < numTriangles; i++)
			{
				float[] v0 = new float[] {vertices[vIndices[i, 0], 0],
										  vertices[vIndices[i, 0], 1],
										  vertices[vIndices[i, 0], 2]};
				float[] v1 = new float[] {vertices[vIndices[i, 1], 0],
										  vertices[vIndices[i, 1], 1],
										  vertices[vIndices[i, 1], 2]};
				float[] v2 = new float[] {vertices[vIndices[i, 2], 0],
										  vertices[vIndices[i, 2], 1],
										  vertices[vIndices[i, 2], 2]};

				float[] normal = Vector.Normal(v0, v1, v2);
				Vector.Normalize(ref normal);
				faceNormals[i, 0] = normal[0];
				faceNormals[i, 1] = normal[1];
				faceNormals[i, 2] = normal[2];
			}
		}
		
		public override void Draw()
		{
			// Replays the lit list compiled by BuildDisplayLists, so that must have run after the
			// last change to geometry or normals.
			OpenGL.gl.Enable(GL_LIGHTING);
			SetOpenGLColor();

			OpenGL.gl.CallList(drawList);
		}
		public override void DrawEdges()
		{
			// The shadow list holds only positions, with no normals or colours, so the colour set
			// just before it is what is drawn.
			SetOpenGLColor();
			OpenGL.gl.CallList(drawForShadowList);
		}
		public override void DrawWireframe()
		{
			SetOpenGLColor();
			OpenGL.gl.CallList(drawForShadowList);
		}
		public override void DrawForShadow()
		{
			// No colour is set, so the list draws in whatever colour is current.
			OpenGL.gl.CallList(drawForShadowList);
		}
		
		public override void DrawNormals()
		{
            // Issues no Begin/End itself, so the caller must open the primitive. Each pair of
            // vertices runs from a point to that point plus its normal. AveragedByAngle has no
            // case here, so nothing is drawn in that mode.
            switch (normalAveragingMode)
			{
				case normalAveragingType.None:
					for (int i = 0; i < numTriangles; i++)
					{
						for (int k = 0; k < 3; k++)
						{
							int v = vIndices[i, k];
							OpenGL.gl.Vertex3f(vertices[v, 0], vertices[v, 1], vertices[v, 2]);
							OpenGL.gl.Vertex3f(vertices[v, 0] + faceNormals[i, 0], 
							              vertices[v, 1] + faceNormals[i, 1], 
							              vertices[v, 2] + faceNormals[i, 2]);
						}
					}
					break;
				case normalAveragingType.Averaged:
					// In Averaged mode vertexNormals has one row per vertex, so it is indexed by
					// vertex number.
					for (int i = 0; i < numVertices; i++)
					{
						OpenGL.gl.Vertex3f(vertices[i, 0], vertices[i, 1], vertices[i, 2]);
						OpenGL.gl.Vertex3f(vertices[i, 0] + vertexNormals[i, 0], 
						              vertices[i, 1] + vertexNormals[i, 1], 
						              vertices[i, 2] + vertexNormals[i, 2]);
					}
					break;
			}
		}
		
		protected virtual void BuildDrawDisplayList()
		{
			// In None mode one normal is sent before the first corner, and GL keeps it as the
			// current normal for the other two. Averaged mode looks up normals by vertex index;
			// AveragedByAngle looks them up through nIndices.
			OpenGL.gl.NewList(drawList, GL_COMPILE);
			if (numTriangles > 0)
			{
				OpenGL.gl.Begin(GL_TRIANGLES);
				for (int i = 0; i < numTriangles; i++)
				{
					if (normalAveragingMode == normalAveragingType.None)
						OpenGL.gl.Normal3f(faceNormals[i, 0], faceNormals[i, 1], faceNormals[i, 2]);
					if (normalAveragingMode == normalAveragingType.Averaged)
						OpenGL.gl.Normal3f(vertexNormals[vIndices[i, 0], 0], vertexNormals[vIndices[i, 0], 1], vertexNormals[vIndices[i, 0], 2]);
					else if (normalAveragingMode == normalAveragingType.AveragedByAngle)
						OpenGL.gl.Normal3f(vertexNormals[nIndices[i, 0], 0], vertexNormals[nIndices[i, 0], 1], vertexNormals[nIndices[i, 0], 2]);
				
					OpenGL.gl.Vertex3f(vertices[vIndices[i, 0], 0], vertices[vIndices[i, 0], 1], vertices[vIndices[i, 0], 2]);
				
					if (normalAveragingMode == normalAveragingType.Averaged)
						OpenGL.gl.Normal3f(vertexNormals[vIndices[i, 1], 0], vertexNormals[vIndices[i, 1], 1], vertexNormals[vIndices[i, 1], 2]);
					else if (normalAveragingMode == normalAveragingType.AveragedByAngle)
						OpenGL.gl.Normal3f(vertexNormals[nIndices[i, 1], 0], vertexNormals[nIndices[i, 1], 1], vertexNormals[nIndices[i, 1], 2]);
		
					OpenGL.gl.Vertex3f(vertices[vIndices[i, 1], 0], vertices[vIndices[i, 1], 1], vertices[vIndices[i, 1], 2]);
				
					if (normalAveragingMode == normalAveragingType.Averaged)
						OpenGL.gl.Normal3f(vertexNormals[vIndices[i, 2], 0], vertexNormals[vIndices[i, 2], 1], vertexNormals[vIndices[i, 2], 2]);
					else if (normalAveragingMode == normalAveragingType.AveragedByAngle)
						OpenGL.gl.Normal3f(vertexNormals[nIndices[i, 2], 0], vertexNormals[nIndices[i, 2], 1], vertexNormals[nIndices[i, 2], 2]);
					
					OpenGL.gl.Vertex3f(vertices[vIndices[i, 2], 0], vertices[vIndices[i, 2], 1], vertices[vIndices[i, 2], 2]);
				}
				OpenGL.gl.End();
			}
		
			OpenGL.gl.EndList();
		}
		
		protected void BuildDrawWithTextureDisplayList()
		{
			// Enabling and binding the texture inside the list records them in it. The texture is
			// disabled again at the end so the state does not carry over to later untextured
			// draws. Texture coordinates are looked up by vertex index.
			OpenGL.gl.NewList(drawList, GL_COMPILE);			
			if (numTriangles > 0)
			{
				OpenGL.gl.Enable(GL_TEXTURE_2D);
				OpenGL.gl.BindTexture(GL_TEXTURE_2D, textureName);
				OpenGL.gl.Begin(GL_TRIANGLES);
				for (int i = 0; i < numTriangles; i++)
				{
					if (normalAveragingMode == normalAveragingType.None)
						OpenGL.gl.Normal3f(faceNormals[i, 0], faceNormals[i, 1], faceNormals[i, 2]);
					if (normalAveragingMode == normalAveragingType.Averaged)
						OpenGL.gl.Normal3f(vertexNormals[vIndices[i, 0], 0], vertexNormals[vIndices[i, 0], 1], vertexNormals[vIndices[i, 0], 2]);
					else if (normalAveragingMode == normalAveragingType.AveragedByAngle)
						OpenGL.gl.Normal3f(vertexNormals[nIndices[i, 0], 0], vertexNormals[nIndices[i, 0], 1], vertexNormals[nIndices[i, 0], 2]);
					OpenGL.gl.TexCoord2f(textureCoords[vIndices[i, 0], 0], textureCoords[vIndices[i, 0], 1]);
					OpenGL.gl.Vertex3f(vertices[vIndices[i, 0], 0], vertices[vIndices[i, 0], 1], vertices[vIndices[i, 0], 2]);

					if (normalAveragingMode == normalAveragingType.Averaged)
						OpenGL.gl.Normal3f(vertexNormals[vIndices[i, 1], 0], vertexNormals[vIndices[i, 1], 1], vertexNormals[vIndices[i, 1], 2]);
					else if (normalAveragingMode == normalAveragingType.AveragedByAngle)
						OpenGL.gl.Normal3f(vertexNormals[nIndices[i, 1], 0], vertexNormals[nIndices[i, 1], 1], vertexNormals[nIndices[i, 1], 2]);
					OpenGL.gl.TexCoord2f(textureCoords[vIndices[i, 1], 0], textureCoords[vIndices[i, 1], 1]);
					OpenGL.gl.Vertex3f(vertices[vIndices[i, 1], 0], vertices[vIndices[i, 1], 1], vertices[vIndices[i, 1], 2]);
					
					if (normalAveragingMode == normalAveragingType.Averaged)
						OpenGL.gl.Normal3f(vertexNormals[vIndices[i, 2], 0], vertexNormals[vIndices[i, 2], 1], vertexNormals[vIndices[i, 2], 2]);
					else if (normalAveragingMode == normalAveragingType.AveragedByAngle)
						OpenGL.gl.Normal3f(vertexNormals[nIndices[i, 2], 0], vertexNormals[nIndices[i, 2], 1], vertexNormals[nIndices[i, 2], 2]);
					OpenGL.gl.TexCoord2f(textureCoords[vIndices[i, 2], 0], textureCoords[vIndices[i, 2], 1]);
					OpenGL.gl.Vertex3f(vertices[vIndices[i, 2], 0], vertices[vIndices[i, 2], 1], vertices[vIndices[i, 2], 2]);
				}
				OpenGL.gl.End();
				OpenGL.gl.Disable(GL_TEXTURE_2D);
			}
			OpenGL.gl.EndList();
		}
		
		public void BuildDisplayLists()
		{
			// Names are generated only once. Later calls recompile the same names with GL_COMPILE,
			// which replaces their contents.
			if (drawList == 0)
				drawList = OpenGL.gl.GenLists(1);
			if (hasTexture)
				BuildDrawWithTextureDisplayList();
			else
				BuildDrawDisplayList();
			
			if (drawForShadowList == 0)
				drawForShadowList = OpenGL.gl.GenLists(1);
			// Positions only, used for shadows, edges, wireframe and selection, so its look is set
			// by whatever colour and state the caller sets up.
			OpenGL.gl.NewList(drawForShadowList, GL_COMPILE);
				
			totalArea = 0;
			totalVolume = 0;
			OpenGL.gl.Begin(GL_TRIANGLES);
			for (int i = 0; i < numTriangles; i++)
			{
				float x0 = vertices[vIndices[i, 0], 0];
				float y0 = vertices[vIndices[i, 0], 1];
				float z0 = vertices[vIndices[i, 0], 2];
				float x1 = vertices[vIndices[i, 1], 0];
				float y1 = vertices[vIndices[i, 1], 1];
				float z1 = vertices[vIndices[i, 1], 2];
				float x2 = vertices[vIndices[i, 2], 0];
				float y2 = vertices[vIndices[i, 2], 1];
				float z2 = vertices[vIndices[i, 2], 2];
				OpenGL.gl.Vertex3f(x0, y0, z0);
				OpenGL.gl.Vertex3f(x1, y1, z1);
				OpenGL.gl.Vertex3f(x2, y2, z2);
				
				// Area3D and VolumeUnder come from Triangle. Summing them here keeps Area and
				// Volume in step with the geometry last compiled.
				totalArea += Triangle.Area3D(x0, y0, z0, x1, y1, z1, x2, y2, z2);
				totalVolume += Triangle.VolumeUnder(x0, y0, z0, x1, y1, z1, x2, y2, z2);
			}
			OpenGL.gl.End();
			OpenGL.gl.EndList();
		}
		
		public float TriangleArea(int index)
		{
			// The three determinants are twice the signed areas of the triangle's projections onto
			// the yz, zx and xy planes, which are the parts of its cross product. For (0,0,0),
			// (1,0,0), (0,1,0) they are 0, 0 and 1, giving sqrt(1)/2 = 0.5.
			float x0 = vertices[vIndices[index, 0], 0];
			float y0 = vertices[vIndices[index, 0], 1];
			float z0 = vertices[vIndices[index, 0], 2];
			float x1 = vertices[vIndices[index, 1], 0];
			float y1 = vertices[vIndices[index, 1], 1];
			float z1 = vertices[vIndices[index, 1], 2];
			float x2 = vertices[vIndices[index, 2], 0];
			float y2 = vertices[vIndices[index, 2], 1];
			float z2 = vertices[vIndices[index, 2], 2];

			float[,] matrix = new float[3, 3];
			matrix[0, 0] = y0; matrix[0, 1] = z0; matrix[0, 2] = 1;
			matrix[1, 0] = y1; matrix[1, 1] = z1; matrix[1, 2] = 1;
			matrix[2, 0] = y2; matrix[2, 1] = z2; matrix[2, 2] = 1;
			float d1 = Determinant(matrix);
			matrix[0, 0] = z0; matrix[0, 1] = x0; matrix[0, 2] = 1;
			matrix[1, 0] = z1; matrix[1, 1] = x1; matrix[1, 2] = 1;
			matrix[2, 0] = z2; matrix[2, 1] = x2; matrix[2, 2] = 1;
			float d2 = Determinant(matrix);
			matrix[0, 0] = x0; matrix[0, 1] = y0; matrix[0, 2] = 1;
			matrix[1, 0] = x1; matrix[1, 1] = y1; matrix[1, 2] = 1;
			matrix[2, 0] = x2; matrix[2, 1] = y2; matrix[2, 2] = 1;
			float d3 = Determinant(matrix);

			return (float) Math.Sqrt(d1 * d1 + d2 * d2 + d3 * d3) / 2;
		}

		private float Determinant(float[,] matrix)
		{
			// Uses the rule of Sarrus for a 3x3 determinant: three forward diagonal products minus
			// three backward ones.
			float tsum = 0;
			tsum += matrix[0, 0] * matrix[1, 1] * matrix[2, 2];
			tsum += matrix[0, 1] * matrix[1, 2] * matrix[2, 0];
			tsum += matrix[0, 2] * matrix[1, 0] * matrix[2, 1];
			tsum -= matrix[0, 2] * matrix[1, 1] * matrix[2, 0];
			tsum -= matrix[0, 0] * matrix[1, 2] * matrix[2, 1];
			tsum -= matrix[0, 1] * matrix[1, 0] * matrix[2, 2];
			return tsum;
		}
		
		public float TriangleVolume(int index)
		{
			// This is the signed volume of the prism between the triangle and the plane z = 0:
			// projected area times mean height. For (0,0,2), (1,0,2), (0,1,2) it is 0.5 * 6 / 3 =
			// 1.
			float z0 = vertices[vIndices[index, 0], 2];
			float z1 = vertices[vIndices[index, 1], 2];
			float z2 = vertices[vIndices[index, 2], 2];

			return TriangleProjectedArea(index) * (z0 + z1 + z2) / 3;
		}
		
		public float TriangleProjectedArea(int index)
		{
			// Uses the shoelace formula. It is positive when the corners run counter-clockwise in
			// the xy plane and negative when they run clockwise.
			float x0 = vertices[vIndices[index, 0], 0];
			float y0 = vertices[vIndices[index, 0], 1];
			float x1 = vertices[vIndices[index, 1], 0];
			float y1 = vertices[vIndices[index, 1], 1];
			float x2 = vertices[vIndices[index, 2], 0];
			float y2 = vertices[vIndices[index, 2], 1];
			
			return (x0 * (y1 - y2) + x1 * (y2 - y0) + x2 * (y0 - y1)) / 2;
		}
		
		public void CalculateNormals()
		{
            // Any value outside the three modes leaves the normals untouched.
            switch (normalAveragingMode)
			{
				case normalAveragingType.None:
					CalculateNormalsWithoutAveraging();
					break;
				case normalAveragingType.Averaged:
					CalculateAveragedNormals();
					break;
				case normalAveragingType.AveragedByAngle:
					CalculateAveragedNormalsByAngle();
					break;
				default:
					break;
			}
		}

		private void CalculateAveragedNormals()
		{
			// numNormals is set to numVertices so the counts match the one-per-vertex layout.
			// faceNormals is left as it was.
			vertexNormals = new float[numVertices, 3];
			numNormals = numVertices;
			// Unlike CalculateNormalsWithoutAveraging, these face normals are not normalized
			// before they are summed.
			float[,] tempNormals = new float[numTriangles, 3];
			int i;
			for (i = 0; i < numTriangles; i++)
			{
				int index0 = vIndices[i, 0];
				int index1 = vIndices[i, 1];
				int index2 = vIndices[i, 2];
				float[] v0 = new float[] {vertices[index0, 0],
					vertices[index0, 1],
					vertices[index0, 2]};
				float[] v1 = new float[] {vertices[index1, 0],
					vertices[index1, 1],
					vertices[index1, 2]};
				float[] v2 = new float[] {vertices[index2, 0],
					vertices[index2, 1],
					vertices[index2, 2]};
				float[] normal = Vector.Normal(v0, v1, v2);
				tempNormals[i, 0] = normal[0];
				tempNormals[i, 1] = normal[1];
				tempNormals[i, 2] = normal[2];
			}
			
			// For every vertex, calculate the average of the normals
			// of all triangles to which it belongs
			for (i = 0; i < numVertices; i++)
			{
				// Every triangle is scanned for every vertex, so the cost grows with vertices
				// times triangles. A vertex used by no triangle ends with n = 0, and 0/0 gives NaN
				// parts.
				float[] sumNormal = new float[] {0, 0, 0};
				int n = 0;
				for (int j = 0; j < numTriangles; j++)
				{
					if ((vIndices[j, 0] == i)||(vIndices[j, 1] == i)||(vIndices[j, 2] == i))
					{
						sumNormal[0] += tempNormals[j, 0];
						sumNormal[1] += tempNormals[j, 1];
						sumNormal[2] += tempNormals[j, 2];
						n++;
					}
				}
				sumNormal[0] /= n;
				sumNormal[1] /= n;
				sumNormal[2] /= n;
					
				Vector.Normalize(ref sumNormal);
                    
				vertexNormals[i, 0] = sumNormal[0];
				vertexNormals[i, 1] = sumNormal[1];
				vertexNormals[i, 2] = sumNormal[2];
			}
		}
		
		public void CalculateAveragedNormalsByAngle()
		{
			// Each triangle corner adds at most one normal, so 3 * numTriangles is an upper bound
			// on the entries for the temporary array.
			nIndices = new int[numTriangles, 3];
			numNormals = numTriangles * 3;
			float[,] normals = new float[numNormals, 3];
			
			// nodes[v] heads a linked list of the triangles using vertex v. Each new node goes at
			// the front, so the head is the last triangle read that uses the vertex.
			Node[] nodes = new Node[numVertices];
			for (int i = 0; i < numTriangles; i++)
			{
				Node node = new Node();
				node.index = i;
				node.next = nodes[vIndices[i, 0]];
				nodes[vIndices[i, 0]] = node;
				node = new Node();
				node.index = i;
				node.next = nodes[vIndices[i, 1]];
				nodes[vIndices[i, 1]] = node;
				node = new Node();
				node.index = i;
				node.next = nodes[vIndices[i, 2]];
				nodes[vIndices[i, 2]] = node;
			}
			
			// Face normals are the input to the angle test, so they are recomputed first from the
			// current geometry.
			CalculateNormalsWithoutAveraging();
			
			// Two faces count as close enough when the dot product of their unit normals is above
			// the cosine of the angle. At 89 degrees the cosine is about 0.0175.
			float cosAngle = (float) Math.Cos(smoothingAngle * Math.PI / 180);

			numNormals = 0;
			
			
			for (int i = 0; i < numVertices; i++)
			{
				Node node = nodes[i];
				// A vertex with no triangles is only logged; the loops below then skip it and it
				// gets no normal.
				if (node == null)
					Debug.WriteLine("Vertex w/o a triangle\n");
				int anyAveraging = 0;
				float[] averagedN = new float[3];
				
				for(; node != null; node = node.next)
				{
					float[] ta, tb;
					float dot;
					
					ta = new float[] {faceNormals[node.index, 0],
						faceNormals[node.index, 1],
						faceNormals[node.index, 2]};
					// tb is always the head triangle's normal, so every face is compared with that
					// one reference face rather than with each other. The head always passes
					// against itself for any angle above 0.
					tb = new float[] {faceNormals[nodes[i].index, 0],
						faceNormals[nodes[i].index, 1],
						faceNormals[nodes[i].index, 2]};
					
					dot = Vector.Dot(ta, tb);
					
					if (dot > cosAngle)
					{
						node.averaged = true;
						averagedN[0] += faceNormals[node.index, 0];
						averagedN[1] += faceNormals[node.index, 1];
						averagedN[2] += faceNormals[node.index, 2];
						anyAveraging = 1; // The average normal will be used for at least 1 triangle.
					}
					else
						node.averaged = false;
					
				}
				
				
				if (anyAveraging > 0)
				{
					Vector.Normalize(ref averagedN);
					normals[numNormals, 0] = averagedN[0];
					normals[numNormals, 1] = averagedN[1];
					normals[numNormals, 2] = averagedN[2];
					
					// From here on, anyAveraging holds the index of this vertex's shared averaged
					// normal.
					anyAveraging = numNormals;
					numNormals++;
				}
				
				
				node = nodes[i];
				for(; node != null; node = node.next)
				{
					if (node.averaged)
					{
						// Use the normal at vertex "i"
						if (vIndices[node.index, 0] == i)
							nIndices[node.index, 0] = anyAveraging;
						else if (vIndices[node.index, 1] == i)
							nIndices[node.index, 1] = anyAveraging;
						else if (vIndices[node.index, 2] == i)
							nIndices[node.index, 2] = anyAveraging;
					}
					else
					{
						// Store the face normal
						normals[numNormals, 0] = faceNormals[node.index, 0];
						// Each face that fails the test gets its own entry, even when several such
						// faces share this vertex.
						normals[numNormals, 1] = faceNormals[node.index, 1];
						normals[numNormals, 2] = faceNormals[node.index, 2];
						
						// The matching corner is found by comparing vertex indices. If a triangle
						// lists this vertex twice, only the first matching corner is assigned
						// here.
						if (vIndices[node.index, 0] == i)
							nIndices[node.index, 0] = numNormals;
						else if (vIndices[node.index, 1] == i)
							nIndices[node.index, 1] = numNormals;
						else if (vIndices[node.index, 2] == i)
							nIndices[node.index, 2] = numNormals;
						
						numNormals++;
					}
				}
			}
			
			// Array.Copy treats both 2-D arrays as flat row-major data, so copying numNormals * 3
			// elements moves exactly the used rows.
			vertexNormals = new float[numNormals, 3];
			Array.Copy(normals, vertexNormals, numNormals * 3);
		}
			
		private bool Equal(float[] u, float[] v, float epsilon)
		{
			// The tolerance applies to each axis separately, so points inside a cube of half-width
			// epsilon count as equal, not points within a distance.
			if ((Math.Abs(u[0] - v[0]) < epsilon) && (Math.Abs(u[1] - v[1]) < epsilon) && (Math.Abs(u[2] - v[2]) < epsilon))
				return true;
			else
				return false;
		}
		
		private float[,] WeldVertices(ref float[,] vectors, ref int numVectors, float epsilon)
		{
			// Greedy, quadratic pass: each input row is matched against the representatives kept
			// so far, and the first occurrence wins. res is a clone because column 0 of vectors is
			// overwritten below with each row's new index. For rows A, A', C where A' is close to
			// A, the result is res = A, C, column 0 = 0, 0, 1 and numVectors = 2.
			float[,] res = (float[,]) vectors.Clone();
			int i, nRes;
			nRes = 0;
			
			for (int j = 0; j < numVectors; j++)
			{
				for (i = 0; i < nRes; i++)
				{
					float[] v0 = new float[] {vectors[j, 0], vectors[j, 1], vectors[j, 2]};
					float[] v1 = new float[] {res[i, 0], res[i, 1], res[i, 2]};
					if (Equal(v0, v1, epsilon))
						break;
				}
				if (i == nRes)
				{
					res[nRes, 0] = vectors[j, 0];
					res[nRes, 1] = vectors[j, 1];
					res[nRes, 2] = vectors[j, 2];
					if (textureCoords != null)
					{
						// Texture coordinates are compacted in place in the same order. Since nRes
						// never exceeds j, the source row has not been overwritten yet.
						textureCoords[nRes, 0] = textureCoords[j, 0];
						textureCoords[nRes, 1] = textureCoords[j, 1];
					}
					i = nRes;
					nRes++;
				}
				vectors[j, 0] = i;
			}
			numVectors = nRes;
			return res;
		}
		
		public void Weld()
		{
			int newvNumber = numVertices;
			float[,] newVertices, indicesArray;
			
			// indicesArray refers to the vertices array itself, so after the call its column 0
			// holds the old-to-new index table. vIndices must be remapped before vertices is
			// replaced. nIndices and vertices2D keep their old contents.
			indicesArray = vertices;
			newVertices = WeldVertices(ref indicesArray, ref newvNumber, weldThreshold);
			
			Debug.WriteLine("Weld(): " + (numVertices - newvNumber) + " redundant vertices.");
			
			for (int i = 0; i < numTriangles; i++)
			{
				vIndices[i, 0] = (int) indicesArray[vIndices[i, 0], 0];
				vIndices[i, 1] = (int) indicesArray[vIndices[i, 1], 0];
				vIndices[i, 2] = (int) indicesArray[vIndices[i, 2], 0];
			}
			
			numVertices = newvNumber;
			vertices = new float[numVertices, 3];
			for (int i = 0; i < numVertices; i++)
			{
				vertices[i, 0] = newVertices[i, 0];
				vertices[i, 1] = newVertices[i, 1];
				vertices[i, 2] = newVertices[i, 2];
			}	
		}
		
		public override void UpdateRefinement(float chordalErr)
		{
			// Calculate Normals and Weld Vertices
			if (weld)
				Weld();
			CalculateNormals();
		}
		
		public override void DrawForSelection(Color indexMappedColor)
		{
			// The colour encodes the entity for picking. The shadow list carries no colours, so
			// this colour is the only one drawn.
			OpenGL.gl.Color3ub(indexMappedColor.R, indexMappedColor.G, indexMappedColor.B);
			OpenGL.gl.CallList(drawForShadowList);
		}
		
		public override EntityStandard Duplicate()
		{
			// Arrays are deep-copied. The display list names and write cursors are not copied, so
			// the copy needs BuildDisplayLists before it is drawn, and it reports IsCompleted
			// false unless it has no triangles.
			MeshSmooth m = new MeshSmooth();
			m.numVertices = numVertices;
			m.numNormals = numNormals;
			m.numTriangles = numTriangles;
			m.vertices = (float[,]) vertices.Clone();
			m.vertices2D = (float[,]) vertices2D.Clone();
			if (vertexNormals != null)
				m.vertexNormals = (float[,]) vertexNormals.Clone();
			if (faceNormals != null)
				m.faceNormals = (float[,]) faceNormals.Clone();
			m.vIndices = (int[,]) vIndices.Clone();
			if (nIndices != null)
				m.nIndices = (int[,]) nIndices.Clone();
			m.smoothingAngle = smoothingAngle;
			m.normalAveragingMode = normalAveragingMode;
			m.weld = weld;
			m.weldThreshold = weldThreshold;
			m.hasTexture = hasTexture;
			m.textureName = textureName;
			m.numTexCoords = numTexCoords;
			if (textureCoords != null)
				m.textureCoords = (float[,]) textureCoords.Clone();
			m.color = color;
			m.name = "Copy of " + name;
			
			return m;
		}
		
		public override void ApplyTransform(Transformation t)
		{
			// Only positions change. Normals, Area, Volume and the display lists keep their old
			// values until they are recomputed and rebuilt.
			for (int i = 0; i < numVertices; i++)
				t.Apply(ref vertices[i, 0], ref vertices[i, 1], ref vertices[i, 2]);
		}
		
		public override void UpdateDisplayLists()
		{
			BuildDisplayLists();
		}

		public override void AddIgesEntities(ArrayList igesEntities, ref int index)
		{
			// Each indexed triangle is expanded into a standalone Triangle, so shared vertices are
			// repeated per triangle and this mesh's normals are not passed on. The same holds for
			// the STL and DXF writers below.
			for (int i = 0; i < numTriangles; i++)
			{
				Triangle t = new Triangle(vertices[vIndices[i, 0], 0], vertices[vIndices[i, 0], 1], vertices[vIndices[i, 0], 2],
				                          vertices[vIndices[i, 1], 0], vertices[vIndices[i, 1], 1], vertices[vIndices[i, 1], 2],
				                          vertices[vIndices[i, 2], 0], vertices[vIndices[i, 2], 1], vertices[vIndices[i, 2], 2], color);
				
				
				t.AddIgesEntities(igesEntities, ref index);
			}
		}

		public override int NumberOfTriangles()
		{
			return numTriangles;
		}

		public override void WriteBinarySTL(BinaryWriter bw)
		{
			for (int i = 0; i < numTriangles; i++)
			{
				Triangle t = new Triangle(vertices[vIndices[i, 0], 0], vertices[vIndices[i, 0], 1], vertices[vIndices[i, 0], 2],
				                          vertices[vIndices[i, 1], 0], vertices[vIndices[i, 1], 1], vertices[vIndices[i, 1], 2],
				                          vertices[vIndices[i, 2], 0], vertices[vIndices[i, 2], 1], vertices[vIndices[i, 2], 2], color);

				t.WriteBinarySTL(bw);
			}
		}

		public override void WriteDXF(Dxf dxf, TextWriter tw)
		{
			for (int i = 0; i < numTriangles; i++)
			{
				Triangle t = new Triangle(vertices[vIndices[i, 0], 0], vertices[vIndices[i, 0], 1], vertices[vIndices[i, 0], 2],
				                          vertices[vIndices[i, 1], 0], vertices[vIndices[i, 1], 1], vertices[vIndices[i, 1], 2],
				                          vertices[vIndices[i, 2], 0], vertices[vIndices[i, 2], 1], vertices[vIndices[i, 2], 2], color);
				
				t.WriteDXF(dxf, tw);
			}
		}

		/// <summary>
		/// One incident-triangle entry in a vertex's list. averaged is set on the first pass over
		/// the list and read on the second to choose between the shared normal and the face's own.
		/// </summary>
		protected class Node
		{
			public int index;
			public bool averaged;
			public Node next;
		}		
	}
}
