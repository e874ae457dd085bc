' log4net reads its configuration from the program's .config file, where the logger
' "LogFileAppender" that LogService uses writes the log file beside the program.
<Assembly: log4net.Config.XmlConfigurator(Watch:=False)>
