-- Schema of the template survey database PrivateCollege2021.mdb (the build runs it through sqlite3); all tables ship empty.
CREATE TABLE tbl_GeneralCollegeInformation (
    CollegeEmisNumber INTEGER DEFAULT 0,
    campusnumber INTEGER DEFAULT 0,
    Collegename TEXT,
    CampusName TEXT,
    Collegetradename TEXT,
    Province TEXT,
    ProvinceCD INTEGER DEFAULT 0,
    Physical_Building TEXT,
    Physical_Street TEXT,
    Physical_City TEXT,
    Physical_Code TEXT,
    Postal_box TEXT,
    Postal_bag TEXT,
    Postal_office TEXT,
    Postal_city TEXT,
    Postal_Code TEXT,
    Municipalarea TEXT,
    Telephone TEXT,
    Telephone2 TEXT,
    Telephone3 TEXT,
    facsimile TEXT,
    Fax1 TEXT,
    Cellphone TEXT,
    Cellphone1 TEXT,
    email TEXT,
    Email1 TEXT,
    website TEXT,
    Manager TEXT,
    MISSystem INTEGER DEFAULT 0,
    MISManagerName TEXT,
    MISTelephone TEXT,
    MISFacsimile TEXT,
    MISEmail TEXT,
    MISYear INTEGER DEFAULT 0,
    Electricity INTEGER DEFAULT 0,
    PedagogicalComputer INTEGER DEFAULT 0,
    PedagogicalCount INTEGER DEFAULT 0,
    Internet INTEGER DEFAULT 0,
    InternetCount INTEGER DEFAULT 0,
    ImprovedToilets INTEGER DEFAULT 0,
    ToiletsMale INTEGER DEFAULT 0,
    ToiletsFemale INTEGER DEFAULT 0,
    UsableMale INTEGER DEFAULT 0,
    UsableFemale INTEGER DEFAULT 0,
    DrinkingWater INTEGER DEFAULT 0,
    Handwashing INTEGER DEFAULT 0,
    AdaptedInfrastructure INTEGER DEFAULT 0,
    LifeSkills INTEGER DEFAULT 0,
    GISLongitude DOUBLE DEFAULT 0,
    GISlatitude DOUBLE DEFAULT 0,
    collegetype TEXT,
    SurveyYear INTEGER DEFAULT 0
);

CREATE TABLE lst_colleges (
    CollegeEmisNumber INTEGER DEFAULT 0,
    Collegename TEXT
);

CREATE TABLE tbl_Personnel (
    CollegeEmisNumber INTEGER DEFAULT 0,
    CampusEmisNumber INTEGER DEFAULT 0,
    IDNumber TEXT,
    StaffCategoryCD INTEGER DEFAULT 0,
    Title TEXT,
    Initials TEXT,
    Surname TEXT,
    GenderCD INTEGER DEFAULT 0,
    CitizenStatusCD INTEGER DEFAULT 0,
    Nationality TEXT,
    DateOfBirth INTEGER DEFAULT 0,
    RaceCD INTEGER DEFAULT 0,
    DisabilityCD INTEGER DEFAULT 0,
    DisabilityOther TEXT,
    ProfBody INTEGER DEFAULT 0,
    ProfBodyName TEXT,
    REQV INTEGER DEFAULT 0,
    SurveyYear INTEGER DEFAULT 0
);

CREATE TABLE tbl_Lecturer_qualificationtypes (
    NatEMIS INTEGER DEFAULT 0,
    datayear INTEGER DEFAULT 0,
    IDNumber TEXT,
    qualificationCD INTEGER DEFAULT 0
);

CREATE TABLE lst_Qualifications (
    ID INTEGER PRIMARY KEY AUTOINCREMENT,
    NQFField INTEGER DEFAULT 0,
    NQFID INTEGER DEFAULT 0,
    QualificationTitle TEXT,
    NQFLevel TEXT
);

CREATE TABLE tbl_QualificationEnrolment (
    CollegeEmisNumber INTEGER DEFAULT 0,
    CampusEmisNumber INTEGER DEFAULT 0,
    QualificationID INTEGER DEFAULT 0,
    Total INTEGER DEFAULT 0,
    SurveyYear INTEGER DEFAULT 0
);

CREATE TABLE tbl_AnnexureA (
    CollegeEmisNumber INTEGER DEFAULT 0,
    CampusEmisNumber INTEGER DEFAULT 0,
    SurveyYear INTEGER DEFAULT 0,
    CountryCD INTEGER DEFAULT 0,
    Quantity INTEGER DEFAULT 0
);

CREATE TABLE tbl_SETAAccreditation (
    CollegeEmisNumber INTEGER DEFAULT 0,
    CampusEmisNumber INTEGER DEFAULT 0,
    SurveyYear INTEGER DEFAULT 0,
    setaid INTEGER DEFAULT 0
);

CREATE TABLE tbl_SNEstudentEnrolment (
    CollegeEmisNumber INTEGER DEFAULT 0,
    CampusEmisNumber INTEGER DEFAULT 0,
    DisabilityCD INTEGER DEFAULT 0,
    GenderCD INTEGER DEFAULT 0,
    SurveyYear INTEGER DEFAULT 0,
    Quantity INTEGER DEFAULT 0
);

CREATE TABLE tbl_StudentRegistration (
    CollegeEmisNumber INTEGER DEFAULT 0,
    CampusEmisNumber INTEGER DEFAULT 0,
    RegistrationTypeCD INTEGER DEFAULT 0,
    GenderCD INTEGER DEFAULT 0,
    SurveyYear INTEGER DEFAULT 0,
    Quantity INTEGER DEFAULT 0
);

CREATE TABLE tbl_StudentPopulationGroupOcc (
    CollegeEmisNumber INTEGER DEFAULT 0,
    CampusEmisNumber INTEGER DEFAULT 0,
    OrganisingFieldCD INTEGER DEFAULT 0,
    RaceCD INTEGER DEFAULT 0,
    GenderCD INTEGER DEFAULT 0,
    OccLevel INTEGER DEFAULT 0,
    SurveyYear INTEGER DEFAULT 0,
    Quantity INTEGER DEFAULT 0
);

CREATE TABLE tbl_StudentPopulationGroupNCV (
    CollegeEmisNumber INTEGER DEFAULT 0,
    CampusEmisNumber INTEGER DEFAULT 0,
    OrganisingFieldCD INTEGER DEFAULT 0,
    RaceCD INTEGER DEFAULT 0,
    GenderCD INTEGER DEFAULT 0,
    SurveyYear INTEGER DEFAULT 0,
    Quantity INTEGER DEFAULT 0
);

CREATE TABLE tbl_StudentPopulationGroupNSC (
    CollegeEmisNumber INTEGER DEFAULT 0,
    CampusEmisNumber INTEGER DEFAULT 0,
    OrganisingFieldCD INTEGER DEFAULT 0,
    RaceCD INTEGER DEFAULT 0,
    GenderCD INTEGER DEFAULT 0,
    SurveyYear INTEGER DEFAULT 0,
    Quantity INTEGER DEFAULT 0
);

CREATE TABLE tbl_StudentPopulationGroup191 (
    CollegeEmisNumber INTEGER DEFAULT 0,
    CampusEmisNumber INTEGER DEFAULT 0,
    OrganisingFieldCD INTEGER DEFAULT 0,
    RaceCD INTEGER DEFAULT 0,
    GenderCD INTEGER DEFAULT 0,
    SurveyYear INTEGER DEFAULT 0,
    Quantity INTEGER DEFAULT 0
);

CREATE TABLE tbl_NumberStaff (
    CollegeEmisNumber INTEGER DEFAULT 0,
    CampusEmisNumber INTEGER DEFAULT 0,
    StaffCategoryCD INTEGER DEFAULT 0,
    RaceCD INTEGER DEFAULT 0,
    GenderCD INTEGER DEFAULT 0,
    SurveyYear INTEGER DEFAULT 0,
    Quantity INTEGER DEFAULT 0
);

CREATE TABLE tbl_StudentEnrolment (
    CollegeEmisNumber INTEGER DEFAULT 0,
    CampusEmisNumber INTEGER DEFAULT 0,
    GenderCD INTEGER DEFAULT 0,
    SurveyYear INTEGER DEFAULT 0,
    Quantity INTEGER DEFAULT 0
);

CREATE TABLE tbl_StudentEnrolmentInternational (
    CollegeEmisNumber INTEGER DEFAULT 0,
    CampusEmisNumber INTEGER DEFAULT 0,
    GenderCD INTEGER DEFAULT 0,
    SurveyYear INTEGER DEFAULT 0,
    Quantity INTEGER DEFAULT 0
);

CREATE TABLE tbl_StudentAgeEnrolment (
    CollegeEmisNumber INTEGER DEFAULT 0,
    CampusEmisNumber INTEGER DEFAULT 0,
    AgeCD INTEGER DEFAULT 0,
    RaceCD INTEGER DEFAULT 0,
    GenderCD INTEGER DEFAULT 0,
    SurveyYear INTEGER DEFAULT 0,
    Quantity INTEGER DEFAULT 0
);

CREATE TABLE tbl_StudentCategories (
    CollegeEmisNumber INTEGER DEFAULT 0,
    CampusEmisNumber INTEGER DEFAULT 0
);

CREATE TABLE tbl_StudentDistribution (
    CollegeEmisNumber INTEGER DEFAULT 0,
    CampusEmisNumber INTEGER DEFAULT 0
);
