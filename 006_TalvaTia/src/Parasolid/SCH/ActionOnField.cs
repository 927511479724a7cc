/*
 * Named integer codes for the SCH schema, grouped into one class per category so that each
 * category's values can be used by name instead of as bare numbers. Every value here is a public
 * const int, so callers store and compare plain ints and the compiler inlines the numbers. Nothing
 * here checks that an int read from elsewhere is one of these values. The same number means
 * different things in different classes, and some names repeat with different numbers, so a code
 * only has meaning together with the class it came from.
 */
namespace TalvaTia.Parasolid.SCH
{
    /// <summary>
    /// The codes here have gaps: 2 and 4 have no name, so a range test such as 0 to 6 would also
    /// accept two unnamed values.
    /// </summary>
    public class ActionOnField
    {
        public const int SCH_do_nothing = 0;
        public const int SCH_delete = 1;
        /// <summary>
        /// SCH_transfer is 3 here but 6 in LoggedEvent, so compare against the constant from the
        /// right class, not against the number.
        /// </summary>
        public const int SCH_transfer = 3;
        public const int SCH_keep_if_equal = 5;
        public const int SCH_combine = 6;
    }

    public class AssemblyType
    {
        public const int SCH_collective_assembly = 1;
        public const int SCH_conjunctive_assembly = 2;
        public const int SCH_disjunctive_assembly = 3;
    }

    /// <summary>
    /// Owner codes start at 0 and run without gaps up to 13, one per owner kind. Most other
    /// categories in this namespace start at 1 instead.
    /// </summary>
    public class AttribOwners
    {
        public const int SCH_as_owner = 0;
        public const int SCH_in_owner = 1;
        public const int SCH_by_owner = 2;
        public const int SCH_sh_owner = 3;
        public const int SCH_fa_owner = 4;
        public const int SCH_lo_owner = 5;
        public const int SCH_ed_owner = 6;
        public const int SCH_vx_owner = 7;
        public const int SCH_fe_owner = 8;
        public const int SCH_sf_owner = 9;
        public const int SCH_cu_owner = 10;
        public const int SCH_pt_owner = 11;
        public const int SCH_rg_owner = 12;
        public const int SCH_fn_owner = 13;

        public int SCH_max_owner = 0;
    }

    //curve shapes
    public class CurveForm
    {
        /// <summary>
        /// SCH_unset is also 1 in KnotType, SelfInt and SurfaceForm, so a value of 1 on its own
        /// does not say which category it belongs to.
        /// </summary>
        public const int SCH_unset = 1;
        public const int SCH_arbitary = 2;
        public const int SCH_polyline = 3;
        public const int SCH_circular_arc = 4;
        public const int SCH_elliptic_arc = 5;
        public const int SCH_parabolic_arc = 6;
        public const int SCH_hyperbolic_arc = 7;
    }

    public class FieldType
    {
        public const int SCH_int_field = 1;
        public const int SCH_real_field = 2;
        public const int SCH_char_field = 3;
        public const int SCH_point_field = 4;
        public const int SCH_vector_field = 5;
        public const int SCH_direction_field = 6;
        public const int SCH_axis_field = 7;
        public const int SCH_tag_field = 8;
        public const int SCH_pointer_field = 9;
        public const int SCH_unicode_field = 10;
    }

    /// <summary>
    /// Group type codes, 1 to 10.
    /// </summary>
    public class GroupType
    {
        public const int SCH_instance_fe = 1;
        public const int SCH_face_fe = 2;
        public const int SCH_loop_fe = 3;
        public const int SCH_edge_fe = 4;
        public const int SCH_vertex_fe = 5;
        public const int SCH_surface_fe = 6;
        public const int SCH_curve_fe = 7;
        public const int SCH_point_fe = 8;
        public const int SCH_mixed_fe = 9;
        public const int SCH_region_fe = 10;
    }

    public class InstanceType
    {
        public const int SCH_positive_instance = 1;
        public const int SCH_negative_instance = 2;
    }

    public class KnotType
    {
        public const int SCH_unset = 1;
        public const int SCH_non_uniform = 2;
        public const int SCH_uniform = 3;
        public const int SCH_quasi_uniform = 4;
        public const int SCH_piecewise_bezier = 5;
        public const int SCH_bezier_ends = 6;
    }

    /// <summary>
    /// Event codes start at 0 and run without gaps up to 7.
    /// </summary>
    public class LoggedEvent
    {
        public const int SCH_rotate = 0;
        public const int SCH_scale = 1;
        public const int SCH_translate = 2;
        public const int SCH_reflect = 3;
        public const int SCH_split = 4;
        public const int SCH_merge = 5;
        public const int SCH_transfer = 6;
        public const int SCH_change = 7;

        public int SCH_max_logged_event = 0;
    }

    public class PartState
    {
        public const int SCH_new_part = 1;
        public const int SCH_stored_part = 2;
        public const int SCH_modified_part = 3;
        public const int SCH_anonymous_part = 4;
        public const int SCH_unloaded_part = 5;
    }

    public class SelfInt
    {
        public const int SCH_unset = 1;
        public const int SCH_no_self_intersections = 2;
        public const int SCH_self_intersets = 3;
        public const int SCH_checked_ok_in_old_version = 4;
    }

    //surface shapes
    public class SurfaceForm
    {
        /// <summary>
        /// Shape codes run from 1 to 11, and 1 marks a form that has not been set.
        /// </summary>
        public const int SCH_unset = 1;
        public const int SCH_arbitary = 2;
        public const int SCH_planer = 3;
        public const int SCH_cylindrical = 4;
        public const int SCH_conical = 5;
        public const int SCH_spherical = 6;
        public const int SCH_toroidal = 7;
        public const int SCH_surf_of_revolution = 8;
        public const int SCH_ruled = 9;
        public const int SCH_quadric = 10;
        public const int SCH_swept = 11;
    }
}
