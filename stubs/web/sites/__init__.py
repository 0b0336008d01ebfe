"""Site modules of the web stand-in: each lists its HOSTS and answers handle(req) with
(status, content type, text). Any module placed here is registered at start."""
