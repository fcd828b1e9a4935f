Stand-in page for the HR web server's get_data.php (it pulls the data from the fingerprint readers). stubs/ is served as it is by python3's file server, which logs each request.
