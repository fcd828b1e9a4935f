Stand-in page for the HR web server's sent_dtg.php (it sends the data on). stubs/ is served as it is by python3's file server, which logs each request.
