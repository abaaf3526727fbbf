namespace VELLENO.Class
{
    /// <summary>
    /// The modules of Module_Master whose rights a form asks for with
    /// getSettings.UserPermission.
    /// </summary>
    enum FormID
    {
        Enquiry = 2,
        Registration = 3,
        Announcement = 7,
        Course = 9,
        TrainerRegistration = 11,
        SetTrainerSalary = 12,
        TrainerSalary = 13,
        TrainerAttendance = 15,
        BatchSearch = 16,
        Expenses = 18,
        Settings = 23,
        UserManagement = 25
    }
}
