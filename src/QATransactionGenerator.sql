-- Schema of QATransactionGenerator.db, the local database that clsQuery opens beside the program.
-- The build creates the database from this file when it is absent.

-- Tables the program keeps itself
Create Table Version (Major Integer Not Null, Minor Integer Not Null, Build Integer Not Null);
Insert Into Version (Major, Minor, Build) Values (4, 1, 0);
Create Table LastUpdated (ReferenceTable Text Not Null, LastUpdate Text Not Null);
Create Table SystemTribal (Tribal_Mode Text Not Null);
Insert Into SystemTribal (Tribal_Mode) Values ('N');
Create Table Assessment_Date (AssessmentDate Text Not Null, UseDefaultAssessmentDate Text Not Null);
Insert Into Assessment_Date (AssessmentDate, UseDefaultAssessmentDate) Values (strftime('%Y/%m/%d', 'now', 'localtime'), 'N');
Create Table SavedTransactions (SavedTransactionKey Text Not Null, Description Text Not Null, Active Text Not Null);
Create Table Transactions (SavedTransactionKey Text Not Null, TransactionKey Text Not Null, AssessmentType Text Not Null);
Create Table TransactionElements (TransactionKey Text Not Null, TransactionElementKey Text Not Null, TransactionField Text Not Null, TransactionValue Text Not Null);

-- Reference tables loaded by Check For Updates; a file's rows follow these column orders
Create Table ActionIndicators (Action_Code Text Not Null, Action_Desc Text Not Null);
Create Table Sampling_Methodologies (PA_Parameter_Code Text Not Null, Methodology_Code Text Not Null, Sample_Coll_Desc Text Not Null, Sample_Anal_Desc Text Not Null, Reference_Method_ID Text Not Null);
Create Table Agencies (Agency_Code Text Not Null, Agency_Desc Text Not Null);
Create Table Parameter_Codes (Parameter_Code Text Not Null, Parameter_Desc Text Not Null);
Create Table PQAOs (Agency_Code Text Not Null, Agency_Desc Text Not Null);
Create Table Sites (State_Code Text Not Null, County_Code Text Not Null, Site_ID Text Not Null, Local_Site_Name Text Not Null, Tribal_Code Text Not Null);
Create Table States (State_Code Text Not Null, State_Abbr Text Not Null, County_Code Text Not Null, County_Name Text Not Null);
Create Table Units (Unit Text Not Null, Unit_Desc Text Not Null, UT1_Unit_Type Text Not Null);
Create Table Sampler_Channels (Sampler_ID Text Not Null, Channel_Number Text Not Null);
Create Table Site_Samplers (State_Code Text Not Null, County_Code Text Not Null, Site_ID Text Not Null, Sampler_ID Text Not Null, Channel_Count Integer Not Null);
Create Table SRP_Standards (Standard_ID Text Not Null, Standard_Desc Text Not Null);
Create Table Assessment_Levels (Parameter_Code Text Not Null, Level_Num Integer Not Null, End_Date Text Not Null, Assess_Type Text Not Null, Lower_Limit Real Not Null, Upper_Limit Real Not Null);
Create Table Tribal_Areas (Tribal_Code Text Not Null, Tribal_Desc Text Not Null);
Create Table AAPGVP_Producers (PRODUCER_ID Text Not Null, PRODUCER_DESC Text Not Null);
Create Table Protocols (UN_Unit Text Not Null, SM_PA_Parameter_Code Text Not Null);
Create Table Monitors (State_Code Text Not Null, County_Code Text Not Null, Site_ID Text Not Null, Parameter_Code Text Not Null, POC Text Not Null, Tribal_Code Text Not Null);
Create Table Issues (Issue Text Not Null, Status Text Not Null, FoundDate Text Not Null, VersionDiscoveredIn Text Not Null, VersionCorrectedIn Text Not Null, Description Text Not Null, RemedyTicket Text Not Null, AnalysisComment Text Not Null, LevelOfDifficulty Text Not Null);

-- The user's own subsets, listed first in the drop-downs
Create Table SystemStates (State_Abbr Text Not Null, State_Code Text Not Null);
Create Table SystemCounties (State_Abbr Text Not Null, County_Code Text Not Null, STT_State_Code Text Not Null);
Create Table SystemTribal_Areas (Tribal_Desc Text Not Null, Tribal_Code Text Not Null);
Create Table SystemParameters (Parameter_Code Text Not Null, Parameter_Desc Text Not Null);
Create Table SystemUnits (Unit Text Not Null, Unit_Desc Text Not Null, UT1_Unit_Type Text Not Null);
Create Table SystemAgencies (Agency_Code Text Not Null, Agency_Desc Text Not Null);
Create Table SystemPQAOs (Agency_Code Text Not Null, Agency_Desc Text Not Null);
Create Table SystemSampling_Methodologies (PA_Parameter_Code Text Not Null, Methodology_Code Text Not Null, Sample_Coll_Desc Text Not Null, Sample_Anal_Desc Text Not Null, Reference_Method_ID Text Not Null);
