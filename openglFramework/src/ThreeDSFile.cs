/*
 * The constructor checks the root id, then ReadChunks walks the chunk tree recursively, with the
 * length of each chunk bounding the read of its children. Container chunks recurse, and data
 * chunks fill the state that their parents set: objectName, the current mesh and the current
 * material. Only after the stream is closed are materials matched to meshes by name, and meshes
 * with triangles added to the entity list.
 */
using System;
using System.Collections;
using System.IO;
using System.Text;
using openglFramework.Standard;

namespace openglFramework
{
    /// <summary>
    /// Reads a 3D Studio (.3ds) file and adds one MeshSmooth per mesh object to the entity list,
    /// coloured by the diffuse colour of its first face material. Throws on a malformed file.
    /// Normals and display lists are left to UpdateRefinement.
    /// </summary>
    public class ThreeDSFile
    {
        private const ushort MAIN = 0x4D4D;
        private const ushort EDITOR = 0x3D3D;
        private const ushort OBJECT = 0x4000;
        private const ushort MESH = 0x4100;
        private const ushort VERTICES = 0x4110;
        private const ushort FACES = 0x4120;
        private const ushort FACE_MATERIAL = 0x4130;
        private const ushort TEXTURE_COORDS = 0x4140;
        private const ushort MATERIAL = 0xAFFF;
        private const ushort MATERIAL_NAME = 0xA000;
        private const ushort DIFFUSE = 0xA020;
        private const ushort COLOR_F = 0x0010;
        private const ushort COLOR_24 = 0x0011;
        private const ushort LIN_COLOR_24 = 0x0012;
        private const ushort LIN_COLOR_F = 0x0013;

        private BinaryReader br;
        /// <summary>
        /// This list is parallel to meshMaterials: MESH adds one entry to each, so index i pairs a
        /// mesh with its face material name.
        /// </summary>
        private ArrayList meshes = new ArrayList();
        /// <summary>
        /// The first face material name of each mesh, or null.
        /// </summary>
        private ArrayList meshMaterials = new ArrayList();
        private ArrayList materials = new ArrayList();
        private string objectName;
        private MeshSmooth current;
        private MeshSmoothMaterial material;

        public ThreeDSFile(string fileName, ArrayList entities)
        {
            br = new BinaryReader(File.Open(fileName, FileMode.Open, FileAccess.Read));
            // The reader is closed even when a malformed chunk throws, and the material pass below
            // runs only after a complete read.
            try
            {
                if (br.ReadUInt16() != MAIN)
                    throw new InvalidDataException("This is not a 3DS file.");
                ReadChunks(ChunkEnd());
            }
            finally
            {
                br.Close();
            }

            // Materials may follow the objects that use them, so they are assigned at the end.
            for (int i = 0; i < meshes.Count; i++)
            {
                MeshSmooth m = (MeshSmooth)meshes[i];
                // Each material whose name matches is passed to SetMaterial in file order. A null
                // name matches none, since ReadString never returns null.
                foreach (MeshSmoothMaterial msm in materials)
                    if (msm.name == (string)meshMaterials[i])
                        m.SetMaterial(msm);
                // Meshes whose nTriangles is zero are left out of the entities, though they were
                // still read.
                if (m.nTriangles > 0)
                    entities.Add(m);
            }
        }

        /// <summary>
        /// Reads the length that follows a chunk id and returns the stream position where the
        /// chunk ends.
        /// </summary>
        private long ChunkEnd()
        {
            // The id is two bytes before the length, and the stored length counts the whole chunk,
            // including its 6-byte header. For example, an id at position 100 with a length of 26
            // gives an end of 126.
            long start = br.BaseStream.Position - 2;
            long end = start + br.ReadUInt32();
            // A length under 6 would not cover the header, and resetting to such an end could loop
            // forever or move backwards.
            if (end < start + 6 || end > br.BaseStream.Length)
                throw new InvalidDataException("Bad chunk length.");
            return end;
        }

        private void ReadChunks(long end)
        {
            while (br.BaseStream.Position < end)
            {
                ushort id = br.ReadUInt16();
                long chunkEnd = ChunkEnd();
                // A child must lie within its parent. This also stops the walk from running past
                // the bounds of a parent.
                if (chunkEnd > end)
                    throw new InvalidDataException("Bad chunk length.");
                int n;
                switch (id)
                {
                    // These bodies are only further chunks. Among colour parents, only DIFFUSE is
                    // entered, so colour chunks under other material properties are skipped.
                    case EDITOR:
                    case MATERIAL:
                    case DIFFUSE:
                        ReadChunks(chunkEnd);
                        break;
                    case OBJECT:
                        // The object name comes before its subchunks, so it is read before
                        // recursing, and MESH copies it.
                        objectName = ReadString();
                        ReadChunks(chunkEnd);
                        break;
                    case MESH:
                        // This starts a new mesh and a null material slot. The VERTICES, FACES and
                        // TEXTURE_COORDS chunks inside it write to current.
                        current = new MeshSmooth();
                        current.Name = objectName;
                        meshes.Add(current);
                        meshMaterials.Add(null);
                        ReadChunks(chunkEnd);
                        break;
                    case VERTICES:
                        // The count is 16-bit, so at most 65535 vertices are read, each as three
                        // floats (12 bytes).
                        n = br.ReadUInt16();
                        current.AllocateVertices(n);
                        for (int i = 0; i < n; i++)
                            current.AddVertex(br.ReadSingle(), br.ReadSingle(), br.ReadSingle());
                        break;
                    case FACES:
                        n = br.ReadUInt16();
                        current.AllocateTriangles(n);
                        for (int i = 0; i < n; i++)
                        {
                            // Each face takes 8 bytes: three 16-bit vertex indices and a flags
                            // word.
                            int v1 = br.ReadUInt16(), v2 = br.ReadUInt16(), v3 = br.ReadUInt16();
                            br.ReadUInt16(); // edge flags
                            // Indices are checked against current.nVertices as it stands now, so
                            // vertices must already have been read.
                            if (v1 >= current.nVertices || v2 >= current.nVertices || v3 >= current.nVertices)
                                throw new InvalidDataException("A face refers to a missing vertex.");
                            current.AddTriangle(v1, v2, v3);
                        }
                        // The face materials follow the faces inside this chunk.
                        ReadChunks(chunkEnd);
                        break;
                    case FACE_MATERIAL:
                        // Only the first FACE_MATERIAL of the latest mesh is kept. The bodies of
                        // later ones are skipped by the position reset.
                        if (meshMaterials[meshMaterials.Count - 1] == null)
                            meshMaterials[meshMaterials.Count - 1] = ReadString();
                        break;
                    case TEXTURE_COORDS:
                        n = br.ReadUInt16();
                        current.AllocateTextureCoords(n);
                        for (int i = 0; i < n; i++)
                            current.AddTextureCoords(br.ReadSingle(), br.ReadSingle());
                        break;
                    case MATERIAL_NAME:
                        // Colour chunks that follow fill in this material until the next
                        // MATERIAL_NAME.
                        material = new MeshSmoothMaterial(ReadString());
                        materials.Add(material);
                        break;
                    case COLOR_F:
                    case LIN_COLOR_F:
                        material.diffuse = new float[] { br.ReadSingle(), br.ReadSingle(), br.ReadSingle() };
                        break;
                    case COLOR_24:
                    case LIN_COLOR_24:
                        // Byte colours are scaled to 0..1. For example, 255, 128, 0 gives 1, about
                        // 0.502 and 0.
                        material.diffuse = new float[] { br.ReadByte() / 255f, br.ReadByte() / 255f, br.ReadByte() / 255f };
                        break;
                }
                // Jumping to chunkEnd skips unknown chunks and unread tails, so every chunk ends
                // at its stated length whatever was read.
                br.BaseStream.Position = chunkEnd;
            }
        }

        /// <summary>
        /// A zero-terminated ASCII string.
        /// </summary>
        private string ReadString()
        {
            // Each byte becomes one char. Reaching the end of the stream before a zero byte makes
            // ReadByte throw.
            StringBuilder sb = new StringBuilder();
            byte b;
            while ((b = br.ReadByte()) != 0)
                sb.Append((char)b);
            return sb.ToString();
        }
    }
}
