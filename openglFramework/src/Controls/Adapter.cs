/*
 * Holds editable field descriptors for four kinds of model entity and turns their current values
 * into new model objects. The constructor fills xiEntities with fixed slots: indexes 0 and 1 hold
 * x, y, z, id; index 2 holds nine numbers; index 3 holds twelve numbers plus one string flag. A
 * caller writes values into the variables and then calls Add with the same index, which appends a
 * new entity to the matching list of model, so model must be assigned first. While recording is
 * on, XiEntity can also snapshot its variables into Record objects and sort them, and Reset clears
 * that state for all four descriptors.
 */
using openglFramework.Standard;
using openglFramework;
using openglFramework.Modelling;

namespace openglFramework.Controls
{
    internal class Adapter
    {
        /// <summary>
        /// Add dereferences this with no null check, so it must be assigned before any call to Add
        /// or a NullReferenceException follows.
        /// </summary>
        public Model model;
        /// <summary>
        /// Exactly four slots; both the constructor and Add address them by literal index 0 to 3,
        /// so the order built below is what Add relies on.
        /// </summary>
        public XiEntity[] xiEntities = new XiEntity[4];

        public Adapter()
        {
            // Each block below builds one descriptor. The position of each variable matters more
            // than its name, because Add reads values only by array index.
            int EntityCounter = 0;

            xiEntities[EntityCounter] = new XiEntity();
            xiEntities[EntityCounter].name = "Point";
            // Four slots, but Add reads only positions 0 to 2 for this descriptor.
            xiEntities[EntityCounter].variables = new XiVariable[4];
            int index = 0;
            xiEntities[EntityCounter].variables[index] = new XiVariable();
            xiEntities[EntityCounter].variables[index].name = "x";
            xiEntities[EntityCounter].variables[index].is_string = false;
            index++;
            xiEntities[EntityCounter].variables[index] = new XiVariable();
            xiEntities[EntityCounter].variables[index].name = "y";
            xiEntities[EntityCounter].variables[index].is_string = false;
            index++;
            xiEntities[EntityCounter].variables[index] = new XiVariable();
            xiEntities[EntityCounter].variables[index].name = "z";
            xiEntities[EntityCounter].variables[index].is_string = false;
            index++;
            xiEntities[EntityCounter].variables[index] = new XiVariable();
            xiEntities[EntityCounter].variables[index].name = "id";
            xiEntities[EntityCounter].variables[index].is_string = false;

            EntityCounter++;

            xiEntities[EntityCounter] = new XiEntity();
            xiEntities[EntityCounter].name = "StiPoint";
            // Same layout as the descriptor at index 0, so the two can be filled the same way.
            xiEntities[EntityCounter].variables = new XiVariable[4];
            index = 0;
            xiEntities[EntityCounter].variables[index] = new XiVariable();
            xiEntities[EntityCounter].variables[index].name = "x";
            xiEntities[EntityCounter].variables[index].is_string = false;
            index++;
            xiEntities[EntityCounter].variables[index] = new XiVariable();
            xiEntities[EntityCounter].variables[index].name = "y";
            xiEntities[EntityCounter].variables[index].is_string = false;
            index++;
            xiEntities[EntityCounter].variables[index] = new XiVariable();
            xiEntities[EntityCounter].variables[index].name = "z";
            xiEntities[EntityCounter].variables[index].is_string = false;
            index++;
            xiEntities[EntityCounter].variables[index] = new XiVariable();
            xiEntities[EntityCounter].variables[index].name = "id";
            xiEntities[EntityCounter].variables[index].is_string = false;

            EntityCounter++;

            xiEntities[EntityCounter] = new XiEntity();
            xiEntities[EntityCounter].name = "Stiffener";
            // Nine slots, which Add groups as three triples (0 to 2, 3 to 5 and 6 to 8) into three
            // float arrays.
            xiEntities[EntityCounter].variables = new XiVariable[9];
            index = 0;
            xiEntities[EntityCounter].variables[index] = new XiVariable();
            xiEntities[EntityCounter].variables[index].name = "x1";
            xiEntities[EntityCounter].variables[index].is_string = false;
            index++;
            xiEntities[EntityCounter].variables[index] = new XiVariable();
            xiEntities[EntityCounter].variables[index].name = "y1";
            xiEntities[EntityCounter].variables[index].is_string = false;
            index++;
            xiEntities[EntityCounter].variables[index] = new XiVariable();
            xiEntities[EntityCounter].variables[index].name = "z1";
            xiEntities[EntityCounter].variables[index].is_string = false;
            index++;
            xiEntities[EntityCounter].variables[index] = new XiVariable();
            xiEntities[EntityCounter].variables[index].name = "x2";
            xiEntities[EntityCounter].variables[index].is_string = false;
            index++;
            xiEntities[EntityCounter].variables[index] = new XiVariable();
            xiEntities[EntityCounter].variables[index].name = "y2";
            xiEntities[EntityCounter].variables[index].is_string = false;
            index++;
            xiEntities[EntityCounter].variables[index] = new XiVariable();
            xiEntities[EntityCounter].variables[index].name = "z2";
            xiEntities[EntityCounter].variables[index].is_string = false;
            index++;
            xiEntities[EntityCounter].variables[index] = new XiVariable();
            xiEntities[EntityCounter].variables[index].name = "nx";
            xiEntities[EntityCounter].variables[index].is_string = false;
            index++;
            xiEntities[EntityCounter].variables[index] = new XiVariable();
            xiEntities[EntityCounter].variables[index].name = "ny";
            xiEntities[EntityCounter].variables[index].is_string = false;
            index++;
            xiEntities[EntityCounter].variables[index] = new XiVariable();
            xiEntities[EntityCounter].variables[index].name = "nz";
            xiEntities[EntityCounter].variables[index].is_string = false;

            EntityCounter++;

            xiEntities[EntityCounter] = new XiEntity();
            xiEntities[EntityCounter].name = "Strake";
            // Thirteen slots: four corner triples at positions 0 to 11, then the string flag at
            // 12, which Add reads as variables[12].
            xiEntities[EntityCounter].variables = new XiVariable[13];
            index = 0;
            xiEntities[EntityCounter].variables[index] = new XiVariable();
            xiEntities[EntityCounter].variables[index].name = "x1";
            xiEntities[EntityCounter].variables[index].is_string = false;
            index++;
            xiEntities[EntityCounter].variables[index] = new XiVariable();
            xiEntities[EntityCounter].variables[index].name = "y1";
            xiEntities[EntityCounter].variables[index].is_string = false;
            index++;
            xiEntities[EntityCounter].variables[index] = new XiVariable();
            xiEntities[EntityCounter].variables[index].name = "z1";
            xiEntities[EntityCounter].variables[index].is_string = false;
            index++;
            xiEntities[EntityCounter].variables[index] = new XiVariable();
            xiEntities[EntityCounter].variables[index].name = "x2";
            xiEntities[EntityCounter].variables[index].is_string = false;
            index++;
            xiEntities[EntityCounter].variables[index] = new XiVariable();
            xiEntities[EntityCounter].variables[index].name = "y2";
            xiEntities[EntityCounter].variables[index].is_string = false;
            index++;
            xiEntities[EntityCounter].variables[index] = new XiVariable();
            xiEntities[EntityCounter].variables[index].name = "z2";
            xiEntities[EntityCounter].variables[index].is_string = false;
            index++;
            xiEntities[EntityCounter].variables[index] = new XiVariable();
            xiEntities[EntityCounter].variables[index].name = "x3";
            xiEntities[EntityCounter].variables[index].is_string = false;
            index++;
            xiEntities[EntityCounter].variables[index] = new XiVariable();
            xiEntities[EntityCounter].variables[index].name = "y3";
            xiEntities[EntityCounter].variables[index].is_string = false;
            index++;
            xiEntities[EntityCounter].variables[index] = new XiVariable();
            xiEntities[EntityCounter].variables[index].name = "z3";
            xiEntities[EntityCounter].variables[index].is_string = false;
            index++;
            xiEntities[EntityCounter].variables[index] = new XiVariable();
            xiEntities[EntityCounter].variables[index].name = "x4";
            xiEntities[EntityCounter].variables[index].is_string = false;
            index++;
            xiEntities[EntityCounter].variables[index] = new XiVariable();
            xiEntities[EntityCounter].variables[index].name = "y4";
            xiEntities[EntityCounter].variables[index].is_string = false;
            index++;
            xiEntities[EntityCounter].variables[index] = new XiVariable();
            xiEntities[EntityCounter].variables[index].name = "z4";
            xiEntities[EntityCounter].variables[index].is_string = false;
            index++;
            xiEntities[EntityCounter].variables[index] = new XiVariable();
            xiEntities[EntityCounter].variables[index].name = "longitudinal";
            // The only string variable of all four descriptors; AddRecord copies it into
            // string_set, and its number_set slot stays 0.
            xiEntities[EntityCounter].variables[index].is_string = true;
        }

        /// <summary>
        /// Builds one entity from the current values of xiEntities[index] and appends it to a list
        /// of model. Values are stored as double and narrowed to float here. An index outside 0 to
        /// 3 matches no case and does nothing. Each call creates a new object, so calling twice
        /// with unchanged values adds two identical entities.
        /// </summary>
        public void Add(int index)
        {
            switch (index)
            {
                // Only variables 0 to 2 are read; the id slot has no effect on the created point.
                case 0:
                    // ponto
                    model.points.entities.Add(new Point(
                        (float)xiEntities[0].variables[0].number_value,
                        (float)xiEntities[0].variables[1].number_value,
                        (float)xiEntities[0].variables[2].number_value,
                        System.Drawing.Color.Gold
                    ));
                    break;
                // Same construction as case 0, but the point goes to StiPoints instead of points.
                case 1:
                    //ponto stiffener
                    model.StiPoints.entities.Add(new Point(
                        (float)xiEntities[1].variables[0].number_value,
                        (float)xiEntities[1].variables[1].number_value,
                        (float)xiEntities[1].variables[2].number_value,
                        System.Drawing.Color.Gold
                    ));
                    break;
                // The three triples become three separate float arrays, in variable order 0 to 8.
                case 2:
                    //stiffener
                    model.stiffeners.entities.Add(new entStiffener(new float[]{
                        (float)xiEntities[2].variables[0].number_value,
                        (float)xiEntities[2].variables[1].number_value,
                        (float)xiEntities[2].variables[2].number_value},
                        new float[]{
                        (float)xiEntities[2].variables[3].number_value,
                        (float)xiEntities[2].variables[4].number_value,
                        (float)xiEntities[2].variables[5].number_value},
                        new float[]{
                        (float)xiEntities[2].variables[6].number_value,
                        (float)xiEntities[2].variables[7].number_value,
                        (float)xiEntities[2].variables[8].number_value},
                        0, 1, 0, 0.2f, 0, 't', System.Drawing.Color.Teal, 1)
                    );
                    break;
                // Variable 12 chooses the list: only a string_value exactly equal to "true"
                // (case-sensitive) goes to lstrakes. "True", the initial empty string or any other
                // value goes to tstrakes, with a different fill colour.
                case 3:
                    //strake
                    if (xiEntities[3].variables[12].string_value == "true") //long
                    {
                        model.lstrakes.entities.Add(
                        new openglFramework.Standard.entStrake(new float[]{
                            (float)xiEntities[3].variables[0].number_value,
                            (float)xiEntities[3].variables[1].number_value,
                            (float)xiEntities[3].variables[2].number_value},
                            new float[]{
                            (float)xiEntities[3].variables[3].number_value,
                            (float)xiEntities[3].variables[4].number_value,
                            (float)xiEntities[3].variables[5].number_value},
                            new float[]{
                            (float)xiEntities[3].variables[6].number_value,
                            (float)xiEntities[3].variables[7].number_value,
                            (float)xiEntities[3].variables[8].number_value},
                            new float[]{
                            (float)xiEntities[3].variables[9].number_value,
                            (float)xiEntities[3].variables[10].number_value,
                            (float)xiEntities[3].variables[11].number_value},
                            0, System.Drawing.Color.Wheat, System.Drawing.Color.Black));
                    }
                    else
                    {
                        model.tstrakes.entities.Add(
                            new openglFramework.Standard.entStrake(new float[]{
                            (float)xiEntities[3].variables[0].number_value,
                            (float)xiEntities[3].variables[1].number_value,
                            (float)xiEntities[3].variables[2].number_value},
                            new float[]{
                            (float)xiEntities[3].variables[3].number_value,
                            (float)xiEntities[3].variables[4].number_value,
                            (float)xiEntities[3].variables[5].number_value},
                            new float[]{
                            (float)xiEntities[3].variables[6].number_value,
                            (float)xiEntities[3].variables[7].number_value,
                            (float)xiEntities[3].variables[8].number_value},
                            new float[]{
                            (float)xiEntities[3].variables[9].number_value,
                            (float)xiEntities[3].variables[10].number_value,
                            (float)xiEntities[3].variables[11].number_value},
                            0, System.Drawing.Color.BlanchedAlmond, System.Drawing.Color.Black));
                    }
                    break;
            }
        }

        /// <summary>
        /// Clears adding, recording and records on every descriptor but leaves the variable values
        /// as they are, so a later Add still uses the last values written.
        /// </summary>
        public void Reset()
        {
            foreach (XiEntity xi in xiEntities)
            {
                xi.adding = false;
                xi.recording = false;
                xi.records.Clear();
            }
        }

    }

    internal class XiEntity
    {
        public string name;
        public XiVariable[] variables;
        /// <summary>
        /// Filled only with Record instances by AddRecord and reordered by Sort; since ArrayList is
        /// untyped, Sort casts each element back to Record.
        /// </summary>
        public System.Collections.ArrayList records = new System.Collections.ArrayList();
        /// <summary>
        /// recording is the switch AddRecord checks; while it is false, AddRecord does nothing.
        /// </summary>
        public bool adding, recording;

        /// <summary>
        /// Snapshots the current variable values into a new Record sized to variables.Length,
        /// copying each slot into string_set or number_set according to is_string. The other array
        /// keeps its default (null or 0) at that index. Later edits to the variables do not change
        /// stored records, because doubles are copied and strings are immutable.
        /// </summary>
        public void AddRecord()
        {
            if (this.recording)
            {
                Record newRecord = new Record(this.variables.Length);
                for (int i = 0; i < this.variables.Length; i++)
                {
                    if (this.variables[i].is_string) newRecord.string_set[i] = this.variables[i].string_value;
                    else newRecord.number_set[i] = this.variables[i].number_value;
                }
                this.records.Add(newRecord);
            }
        }

        /// <summary>
        /// Stable ascending insertion sort of records by number_set[variable]. A string variable
        /// sorts on its number_set slot, which AddRecord leaves at 0, so the order stays unchanged.
        /// Example with keys 3, 1, 2: at i=1, key 1 is smaller than 3, so it moves to the front (1,
        /// 3, 2); at i=2, key 2 passes 3 and stops at 1, so it is inserted at position 1 (1, 2, 3).
        /// </summary>
        public void Sort(int variable)
        {
            // Caches each key into key_value before sorting, so the comparisons read a single
            // field; a variable index beyond the record length throws here.
            foreach (Record r in this.records) r.GetKeyValue(variable);

            for (int i = 1; i < this.records.Count; i++)
            {
                int p = i;
                bool insertion_point_found = false;
                // Walks left from i while the moving record's key is strictly smaller than its
                // left neighbour. Equal keys stop the walk, which keeps equal records in their
                // original order.
                while (p > 0 && (!insertion_point_found))
                {
                    if (((Record)records[i]).key_value < ((Record)records[p - 1]).key_value) p--;
                    else insertion_point_found = true;
                }
                // RemoveAt followed by Insert shifts the records between p and i-1 one place
                // right; when p equals i, the record is already in place.
                if (i != p)
                {
                    Record recordToMove = (Record)this.records[i];
                    this.records.RemoveAt(i);
                    this.records.Insert(p, recordToMove);
                }
            }
        }
    }

    /// <summary>
    /// One editable field. is_string decides which of string_value or number_value AddRecord
    /// copies, and both values start as empty or zero.
    /// </summary>
    internal class XiVariable
    {
        public string name;
        public bool is_string = false;
        public string string_value = "";
        public double number_value = 0;
    }

    /// <summary>
    /// A frozen copy of one descriptor's values, with key_value used only as the sort key during
    /// Sort.
    /// </summary>
    internal class Record
    {
        public string[] string_set;
        public double[] number_set;
        public double key_value;

        /// <summary>
        /// Both arrays get the full variable count, so slot i lines up with variables[i] whatever
        /// its type.
        /// </summary>
        public Record(int variables)
        {
            this.string_set = new string[variables];
            this.number_set = new double[variables];
        }

        public void GetKeyValue(int variable)
        {
            this.key_value = this.number_set[variable];
        }
    }
}
