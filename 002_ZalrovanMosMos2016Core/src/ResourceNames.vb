''' <summary>
''' This enum provides names of settings defined in the data files.
''' </summary>
Friend Enum ResourceNames

    ''' <summary>
    ''' Resource name of the About form title
    ''' </summary>
    AboutForm_Text

    ''' <summary>
    ''' Resource name of file format of the answer file
    ''' </summary>
    AnswerFileNameFormat

    ''' <summary>
    ''' Resource name of application name list
    ''' </summary>
    ApplicationNames

    ''' <summary>
    ''' Resource name of base color like "Blue"
    ''' </summary>
    BaseColorName

    ''' <summary>
    ''' Resource name of the Command form like "Command list form"
    ''' </summary>
    CommandForm_Text

    ''' <summary>
    ''' Resource name of application extension name list
    ''' </summary>
    CourseApplicationExtension

    ''' <summary>
    ''' Resource name of course name
    ''' </summary>
    CourseName

    ''' <summary>
    ''' Resource name of the first release date like "2013/7/1"
    ''' </summary>
    FirstReleaseDate

    ''' <summary>
    ''' Resource name of full point
    ''' </summary>
    FullPoint

    ''' <summary>
    ''' Resource name of the Histroy form like "History form"
    ''' </summary>
    HistoryForm_Text

    ''' <summary>
    ''' Resource name of initial characters list
    ''' </summary>
    InitialChar

    ''' <summary>
    ''' Resource name of the Instructions form like "Instructions form"
    ''' </summary>
    InstructionsForm_Text

    ''' <summary>
    ''' Resource name of the isResultFileToBinaly like "true"
    ''' </summary>
    IsResultFileToBinaly

    ''' <summary>
    ''' Resource name of the MarkeResultForm form like "Markresult form"
    ''' </summary>
    MarkResultForm_Text

    ''' <summary>
    ''' Resource name of the Menu form like "Menu form"
    ''' </summary>
    MenuForm_Text

    ''' <summary>
    ''' Resource name of the practice mode form's mode lable text like "Practice mode"
    ''' </summary>
    ModeForm_PracticeLabel_Text

    ''' <summary>
    ''' Resource name of the practice mode form's mode lable text like "60min"
    ''' </summary>
    ModeForm_RandamLabel_Text

    ''' <summary>
    ''' Resource name of the practice mode form's mode lable text like "Real mode"
    ''' </summary>
    ModeForm_RealModeLabel_Text

    ''' <summary>
    ''' Resource name of the Mode form like "Mode form"
    ''' </summary>
    ModeForm_Text

    ''' <summary>
    ''' Resource name of file format of the question file
    ''' </summary>
    QuestionFileNameFormat

    ''' <summary>
    ''' Resource name of time limitation of real mode
    ''' </summary>
    RealModeTimeLimit

    ''' <summary>
    ''' Resource name of file format of the resource file
    ''' </summary>
    ResourceFileNameFormat

    ''' <summary>
    ''' Resource name of the Resource form like "Resource form"
    ''' </summary>
    ResourcesForm_Text

    ''' <summary>
    ''' Resource name of the check form like "Result form"
    ''' </summary>
    ResultImageForm_Text

    ''' <summary>
    ''' Resource name of the MakeResult form like "Make Result form"
    ''' </summary>
    ResultImagesForm_Text

    ''' <summary>
    ''' Resource name of the Settings form like "Settings form"
    ''' </summary>
    SettingsForm_Text

    ''' <summary>
    ''' Resource name of success point
    ''' </summary>
    SuccessPoint

    ''' <summary>
    ''' Resource name of URL of the support site
    ''' </summary>
    SupportSiteUrl

    ''' <summary>
    ''' Resource name of book name
    ''' </summary>
    WorkbookName

    ''' <summary>
    ''' Resource name of URLs of the update information files
    ''' </summary>
    UpdateInfoFileUrls

End Enum
